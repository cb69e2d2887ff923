Partial Class formSystemDisplay
    Inherits System.Windows.Forms.Form

End Class
