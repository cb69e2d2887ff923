' Shows a list of sensors or function sensors as check boxes and keeps each one's isHidden flag
' matched to its box. SetSensors fills the list and must run before any box is toggled, because
' item indices are used directly as indices into the stored list. Each user toggle updates
' isHidden and then asks the linked graph control to rebuild. The dontUpdateGraphNow flag stops
' the handler from reacting to events raised while the list is being filled or while the handler
' is itself changing a box.
Imports GlbUtility
Imports GlbSensor
Imports GlbGlobalsCommonMEH
Imports System.Collections.Generic
Imports GlbOrderHeaterController
Public Class ctlSensorSelection

    Private sensors As List(Of Sensor)
    Private funcSensors As List(Of SensorFunction)
    Public sensType As Sensor.SensorType
    ''' <summary>
    ''' May be Nothing when the parameterless constructor is used, in which case toggles change
    ''' isHidden but redraw no graph.
    ''' </summary>
    Private ctlGrphSens As ctlGraphSensor
    ' when checking, unchecking all items use this flag to not trigger 
    ' graph CreateGraph when single item is checked/unchecked
    Private dontUpdateGraphNow As Boolean = False
    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal ctlGrphSens_ As ctlGraphSensor)
        Me.New()
        ctlGrphSens = ctlGrphSens_
    End Sub

    Private Sub chklistCategories_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklboxSensors.ItemCheck
        Try
            ' SetItemCheckState below raises ItemCheck again, and setting the flag first makes
            ' that nested call do nothing.
            If (Not dontUpdateGraphNow) Then
                dontUpdateGraphNow = True
                Dim i As Integer = e.Index
                ' Only Unchecked hides the sensor, so an Indeterminate state counts as shown.
                Dim bHidden As Boolean = e.NewValue = CheckState.Unchecked
                If (sensType = Sensor.SensorType.FunctionSensor) Then
                    ' Item i must match funcSensors(i), which holds because SetSensors adds items
                    ' in list order.
                    funcSensors(i).isHidden = bHidden
                    chklboxSensors.SetItemCheckState(i, e.NewValue)
                    If (Not ctlGrphSens Is Nothing) Then
                        ctlGrphSens.CreateGraphOfCurrentType(Nothing)
                    End If
                Else
                    sensors(i).isHidden = bHidden
                    chklboxSensors.SetItemCheckState(i, e.NewValue)
                    If (Not ctlGrphSens Is Nothing) Then
                        ctlGrphSens.CreateGraphOfCurrentType(Nothing)
                    End If
                End If
                dontUpdateGraphNow = False
            End If
        Catch ex As System.Exception
            ' Clearing the flag here keeps later toggles working after a failure.
            dontUpdateGraphNow = False
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores only the list that matches stype_ and ignores the other argument.
    ''' </summary>
    Public Sub SetSensors(ByVal stype_ As Sensor.SensorType, ByVal sensors_ As List(Of Sensor), ByVal funcSensors_ As List(Of SensorFunction))
        chklboxSensors.Items.Clear()
        sensType = stype_
        ' This avoids graph CreateGraph when single item of sensor is checked when setting them
        ' in this subroutine. CreateGraph must be called only once in External call.
        dontUpdateGraphNow = True
        If (stype_ = Sensor.SensorType.FunctionSensor) Then
            funcSensors = funcSensors_
            For Each fSens As SensorFunction In funcSensors
                chklboxSensors.Items.Add(fSens, Not fSens.isHidden)
            Next
        Else
            sensors = sensors_
            For Each sens As Sensor In sensors
                chklboxSensors.Items.Add(sens, Not sens.isHidden)
            Next
        End If
        dontUpdateGraphNow = False
    End Sub

    Public Function IsSensorDisplayed(ByVal i As Integer) As Boolean
        ' Reads the box state, not the sensor's isHidden.
        Return chklboxSensors.GetItemChecked(i)
    End Function

    Private Sub btnCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Try
            ' Each SetItemChecked raises ItemCheck with the flag clear, so the graph is rebuilt
            ' once for every item whose state changes.
            For i As Integer = 0 To chklboxSensors.Items.Count - 1
                chklboxSensors.SetItemChecked(i, True)
            Next
        Catch ex As System.Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnUncheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        Try
            For i As Integer = 0 To chklboxSensors.Items.Count - 1
                chklboxSensors.SetItemChecked(i, False)

            Next
        Catch ex As System.Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

End Class
