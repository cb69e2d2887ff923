' Defines serializable data for flow bars, inlets/outlets and nodes in two forms. EFlowBar holds
' geometry with Single coordinates, and its segments hold references to point objects. DBFlowbar
' holds a flat form: points carry integer ids, segments refer to them through pt1ID and pt2ID,
' coordinates are widened to Double and shape is stored as a Byte. The Friend constructors of
' DBFBPoint and DBFBSeg copy from the EFlowBar forms, and EFloModel4ADFlo bundles a model file
' name with lists of the DB forms.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Math

Imports GlbUtility.Util

Public Module BCFlowBar

    <Serializable()> Public Class EFlowBarInfo
        ''' <summary>
        ''' Not created here; it stays Nothing until a caller assigns a list.
        ''' </summary>
        Public EFlowBars As List(Of DBFlowbar)
    End Class

    ''' <summary>
    ''' None of the lists is initialised, so each must be assigned before items are added.
    ''' </summary>
    <Serializable()> Public Class EFloModel4ADFlo
        Public modelFileName As String
        Public EFlowBars As List(Of DBFlowbar)
        Public EInletsOutlets As List(Of DBInletOutlet)
        Public ENodes As List(Of DBNode)
    End Class

    <Serializable()> Public Class EFlowBar
        Public Name As String
        ''' <summary>
        ''' Initialised on creation, unlike the lists of the DB types, so segments and points can be
        ''' added straight away.
        ''' </summary>
        Public lstFBSegments As New List(Of FBSegment)
        Public lstPts As New List(Of FBPoint)
        Public Hidden As Boolean
        Public Include As Boolean

        ''' <summary>
        ''' Only the Pos members are set by the FBSegment constructor; the Neg members come from
        ''' other code or from deserialised data.
        ''' </summary>
        Public Enum FBPlnDirEnum
            Xneg = 0
            Yneg = 1
            Zneg = 2
            Xpos = 3
            Ypos = 4
            Zpos = 5
        End Enum

        Public Enum FBTypeEnum
            Rectangular = 0
            Oval = 1
        End Enum

        ''' <summary>
        ''' Serializable is repeated on each nested class because the attribute applies only to the
        ''' type it marks.
        ''' </summary>
        <Serializable()> Public Class FBSegment
            Public Direction As FBPlnDirEnum
            Public ptStart As FBPoint
            Public ptEnd As FBPoint
            Public Roughness As Single
            Public Width As Single
            Public Height As Single
            Public Shape As FBTypeEnum

            ''' <summary>
            ''' Width, height and roughness arrive as strings and are converted with
            ''' ConvertStringToSingle; pt1 and pt2 are kept by reference, not copied.
            ''' </summary>
            Public Sub New(ByVal pt1 As FBPoint, ByVal pt2 As FBPoint, ByVal Width_ As String, _
                           ByVal Height_ As String, ByVal Roughness_ As String, ByVal Shape_ As FBTypeEnum)
                ptStart = pt1
                ptEnd = pt2
                Width = ConvertStringToSingle(Width_)
                Height = ConvertStringToSingle(Height_)
                Roughness = ConvertStringToSingle(Roughness_)
                Shape = Shape_
                ' X is tested first, then Y, so (0,0,0) to (5,3,0) gives Xpos and (0,0,0) to
                ' (0,-3,0) gives Ypos. A segment whose points differ only in Z gets Zpos even when
                ' Z decreases, and so does one whose two points are identical.
                If ptStart.X <> ptEnd.X Then
                    Direction = FBPlnDirEnum.Xpos
                ElseIf ptStart.Y <> ptEnd.Y Then
                    Direction = FBPlnDirEnum.Ypos
                Else : Direction = FBPlnDirEnum.Zpos
                End If
            End Sub

            Public Sub New()

            End Sub
        End Class

        <Serializable()> Public Class FBPoint
            Public X As Single
            Public Y As Single
            Public Z As Single

            Public blnInletOutlet As Boolean
            Public Name As String

            Public Sub New(ByVal X_ As Single, ByVal Y_ As Single, ByVal Z_ As Single, ByVal blnInOut_ As Boolean, _
                           ByVal Name_ As String)
                X = X_
                Y = Y_
                Z = Z_
                blnInletOutlet = blnInOut_
                Name = Name_
            End Sub

            Public Sub New()

            End Sub

            ''' <summary>
            ''' Compares exact Single values, so points a rounding step apart count as different
            ''' locations.
            ''' </summary>
            Public Function isSameLocation(ByVal otherPt As FBPoint) As Boolean
                If X <> otherPt.X Then Return False
                If Y <> otherPt.Y Then Return False
                If Z <> otherPt.Z Then Return False
                Return True
            End Function

            Public Overrides Function toString() As String
                Dim sOut As String
                ' For X=1, Y=2.5, Z=0 and Name "A", the text is "(1, 2.5, 0) - A"; the numbers go
                ' through the current culture's formatting, so the decimal separator can differ.
                sOut = "(" & X & ", " & Y & ", " & Z & ")"
                ' In Visual Basic, Nothing compares equal to "", so a point with no name gets no
                ' suffix.
                If Name <> "" Then sOut = sOut & " - " & Name
                Return sOut
            End Function
        End Class

        Public Overrides Function toString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Flat form of a flow bar, where segments reach points only through ids, not object
    ''' references.
    ''' </summary>
    <Serializable()> Public Class DBFlowbar
        Public name As String
        Public hidden As Boolean
        Public include As Boolean
        Public points As List(Of DBFBPoint)
        Public segments As List(Of DBFBSeg)
        Public partName As String
        Public assemblyName As String
        Public coordName As String

        <Serializable()> Public Class DBFBPoint
            Public id As Integer
            Public x As Double
            Public y As Double
            Public z As Double
            Public blnInOut As Boolean
            Public ptName As String

            ''' <summary>
            ''' Copies a point and widens its coordinates from Single to Double; the id is whatever
            ''' the caller passes.
            ''' </summary>
            Friend Sub New(ByVal pt As EFlowBar.FBPoint, ByVal id_ As Integer)
                id = id_
                x = pt.X
                y = pt.Y
                z = pt.Z
                blnInOut = pt.blnInletOutlet
                ptName = pt.Name
            End Sub

            Public Sub New()

            End Sub
        End Class

        <Serializable()> Public Class DBFBSeg
            Public segID As Integer
            Public pt1ID As Integer
            Public pt2ID As Integer
            Public width As Double
            Public height As Double
            Public shape As Byte
            Public roughness As Single

            ''' <summary>
            ''' The caller must pass the ids already given to the segment's two DBFBPoint entries,
            ''' because nothing else links the segment to its points.
            ''' </summary>
            Friend Sub New(ByVal seg As EFlowBar.FBSegment, ByVal id_ As Integer, ByVal pt1ID_ As Integer, ByVal pt2ID_ As Integer)
                segID = id_
                pt1ID = pt1ID_
                pt2ID = pt2ID_
                width = seg.Width
                height = seg.Height
                ' Stores the enum value, so Rectangular becomes 0 and Oval becomes 1.
                shape = CByte(seg.Shape)
                roughness = seg.Roughness
            End Sub

            Public Sub New()

            End Sub
        End Class

    End Class

    ''' <summary>
    ''' Bounds are kept as x1..z2 pairs, and direction, ioType and planeSW are raw Byte codes with
    ''' no enum attached.
    ''' </summary>
    <Serializable()> Public Class DBInletOutlet
        Public name As String
        Public direction As Byte
        Public hidden As Boolean
        Public include As Boolean
        Public ioType As Byte
        Public x1 As Double
        Public x2 As Double
        Public y1 As Double
        Public y2 As Double
        Public z1 As Double
        Public z2 As Double
        Public planeSW As Byte
        ''' <summary>
        ''' Like the other lists in these DB types, it starts as Nothing.
        ''' </summary>
        Public surfNames As List(Of String)
    End Class

    ''' <summary>
    ''' One record groups a node's position, temperature settings, electrical settings and volume
    ''' material data; the many List fields all start as Nothing.
    ''' </summary>
    <Serializable()> Public Class DBNode
        Public name As String
        Public asmName As String
        Public partName As String
        Public capacitanceSW As Boolean
        Public crdFrmName As String
        Public hidden As Boolean
        Public x As Single
        Public y As Single
        Public z As Single
        Public isExternal As Boolean
        'temperature BCs
        Public fixedTemperature As Boolean
        Public temperature As Single
        ''' <summary>
        ''' Byte selectors such as this one, currDataSW, voltDataSW and heatDataSW are stored as
        ''' plain numbers with no enum here.
        ''' </summary>
        Public tempDataSW As Byte
        Public tempFuncts As List(Of String)
        Public tempTables As List(Of String)
        Public heatFuncts As List(Of String)
        Public heatTables As List(Of String)
        'ADFlo Electrical
        Public currFuncts As List(Of String)
        Public currTables As List(Of String)
        Public voltFuncts As List(Of String)
        Public voltTables As List(Of String)
        Public setElectrical As Boolean
        Public setVoltage As Boolean
        Public current As Single
        Public currDataSW As Byte
        Public voltage As Single
        Public voltDataSW As Byte
        'volumes
        Public volMatSW As Boolean
        Public matName As String
        Public volume As Single
        Public mass As Single
        Public specificHeat As Single
        Public heat As Single
        Public heatDataSW As Byte
    End Class

End Module
