' Stand-in for Microsoft Office Word and its interop assembly, which cannot be had on this host.
' Only the members the report calls: a document is a list of paragraphs, and SaveAs writes their
' text to the file named, a paragraph a line, bold paragraphs marked with '**'.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    ''' <summary>What CreateObject("Word.Application") makes.</summary>
    <ProgId("Word.Application")>
    Public Class Application
        Public ReadOnly Property Documents As New Documents
        Public Sub Quit()
        End Sub
    End Class

    Public Class Documents
        Public Function Add() As Document
            Return New Document
        End Function
    End Class

    Public Class Document
        Friend ReadOnly paras As New List(Of Paragraph)
        Public ReadOnly Property Content As Range
            Get
                Return New Range(Me, Nothing)
            End Get
        End Property
        Public Sub SaveAs(ByRef FileName As Object)
            Using sw As New StreamWriter(CStr(FileName))
                For Each p As Paragraph In paras
                    sw.WriteLine(If(p.Range.Font.Bold <> 0, "**" & p.Range.Text & "**", p.Range.Text))
                Next
            End Using
        End Sub
    End Class

    ''' <summary>The whole document (para Nothing) or one paragraph.</summary>
    Public Class Range
        Private ReadOnly doc As Document
        Private ReadOnly para As Paragraph
        Friend Sub New(ByVal doc_ As Document, ByVal para_ As Paragraph)
            doc = doc_
            para = para_
        End Sub
        Public Property Text As String
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return New Paragraphs(doc)
            End Get
        End Property
        Public Sub InsertParagraphAfter()
            doc.paras.Insert(doc.paras.IndexOf(para) + 1, New Paragraph(doc))
        End Sub
    End Class

    Public Class Paragraphs
        Private ReadOnly doc As Document
        Friend Sub New(ByVal doc_ As Document)
            doc = doc_
        End Sub
        ''' <summary>Appends a paragraph at the end of the document.</summary>
        Public Function Add() As Paragraph
            Dim p As New Paragraph(doc)
            doc.paras.Add(p)
            Return p
        End Function
    End Class

    Public Class Paragraph
        Public ReadOnly Property Range As Range
        Public ReadOnly Property Format As New ParagraphFormat
        Friend Sub New(ByVal doc As Document)
            Range = New Range(doc, Me)
        End Sub
    End Class

    Public Class ParagraphFormat
        Public Property SpaceAfter As Single
    End Class

    Public Class Font
        Public Property Bold As Integer
    End Class

End Namespace
