' Stand-in for the handheld's soft input panel (Microsoft.WindowsCE.Forms.InputPanel of the .NET
' Compact Framework), which no desktop framework has. It only lets RegEntrada's designer create
' it; there is no on-screen keyboard here.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
    End Class
End Namespace
