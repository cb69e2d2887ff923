Partial Module GlbDraw
    Partial Public Class ADSimDraw
        Public Sub DrawZigZag(ByRef backImg As Image, ByVal pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        End Sub
    End Class
End Module
Partial Module GlbConnections
    Partial Public Class FlowCnxNode
        Public ReadOnly Property GlobalKey As String
            Get
                Return Nothing
            End Get
        End Property
    End Class
End Module
