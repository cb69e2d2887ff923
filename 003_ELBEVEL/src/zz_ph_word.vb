Namespace Global.Microsoft.Office.Interop.Word
    Public Class Document
        Public ReadOnly Property Content As Range
            Get
                Return Nothing
            End Get
        End Property
        Public Sub SaveAs(ByRef FileName As Object)
        End Sub
    End Class
    Public Class Range
        Public ReadOnly Property Font As Font
            Get
                Return Nothing
            End Get
        End Property
        Public Sub InsertParagraphAfter()
        End Sub
        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return Nothing
            End Get
        End Property
        Public Property Text As String
    End Class
    Public Class Paragraphs
        Public Function Add() As Paragraph
            Return Nothing
        End Function
    End Class
    Public Class Paragraph
        Public ReadOnly Property Range As Range
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Format As ParagraphFormat
            Get
                Return Nothing
            End Get
        End Property
    End Class
    Public Class ParagraphFormat
        Public Property SpaceAfter As Single
    End Class
    Public Class Font
        Public Property Bold As Integer
    End Class
End Namespace
