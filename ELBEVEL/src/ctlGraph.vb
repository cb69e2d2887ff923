Imports System.Windows.Forms
Imports System.Drawing
Imports GlbUtility
Imports ZedGraph
Imports GlbVariation

Partial Public Class ctlGraph
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()

    End Sub

    Public Sub New(ByVal tbl As GlbVariation.Table)
        InitializeComponent()

        CreateGraph(Me.ZedGraphControl1, tbl)
    End Sub

    Private Sub CreateGraph(ByVal zgc As ZedGraph.ZedGraphControl, ByVal tbl As GlbVariation.Table)

        Dim myPane As GraphPane = zgc.GraphPane

        myPane.Title.Text = "Table <" & tbl.name & "> Data"
        myPane.XAxis.Title.Text = tbl.ivExpression
        myPane.YAxis.Title.Text = "Value"

        ' Step tables need rows 0 and 1 to set the left extension.
        If tbl.tableProps.Count < 2 Then
            Throw New Exception("Not enough table values to provide a graph.")
        End If

        ' Fill the list with the table values
        Dim list As New PointPairList
        For Each tp As TableProp In tbl.tableProps
            ' create a list of values that can be graphed
            If Util.IsNumber(tp.value) Then
                list.Add(tp.iv1, Util.ConvertStringToDouble(tp.value))
            Else
                Dim xValue As String = CStr(tp.iv1)
                ' Rows whose value does not evaluate to a number are left out, so the list can be
                ' shorter than the table.
                Dim yValue As String = Util.EvaluateExpression(tp.value, Nothing, False, New List(Of String)())
                If Util.IsNumber(yValue) Then
                    list.Add(tp.iv1, Util.ConvertStringToDouble(yValue))
                End If
            End If

        Next

        If list.Count = 0 Then
            Throw New Exception("No table values could be evaluated to provide a graph.")
        End If

        If tbl.isStepFunction Then
            Try
                Dim tp0 As TableProp = tbl.tableProps.Item(0)
                Dim tp1 As TableProp = tbl.tableProps.Item(1)
                ' The X positions of rows 0 and 1 are read directly from the table, not from the
                ' evaluated list. If either read fails, the axis minimum is left unset.
                Dim negXExtend As Single = tp0.iv1
                Dim barWidth As Single = tp1.iv1 - negXExtend
                ' With the rearward step, each value is drawn from the previous X up to its own X.
                ' This far-left point carries the first plotted value, so the first step reaches the
                ' left edge of the chart.
                list.Insert(0, Double.MinValue, list.Item(0).Y)

                'So the point is drawn obvious on the left, adjust the axis minimum by 1 barWidth
                myPane.XAxis.Scale.Min = negXExtend - barWidth

            Catch ex As Exception
                ' do nothing
            End Try
        Else
            myPane.XAxis.Scale.Min = list.Item(0).X
        End If
        myPane.XAxis.Scale.Max = list(list.Count - 1).X


        Dim myCurve As LineItem = myPane.AddCurve(tbl.name, list, Color.Blue, ZedGraph.SymbolType.Circle)

        ' Fill the symbols with white
        myCurve.Line.Fill = New Fill(Color.White, Color.Red, 45F)
        myCurve.Symbol.Fill = New Fill(Color.White)

        ' Add a background gradient fill to the axis frame
        myPane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45F)
        ' Add a custom gradient color to the pane background
        myPane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45F)

        If tbl.isStepFunction Then
            myCurve.Line.StepType = StepType.RearwardStep
        End If
        ' Tell ZedGraph to refigure the
        ' axes since the data have changed
        zgc.AxisChange()

    End Sub

End Class
