''' <summary>
''' Confirms the units of an alternate code whose unit factor is above 1. The caller fills
''' TextBox2 with factor × quantity and reads it back after the dialog closes.
''' </summary>
Partial Public Class UnidadesFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Me.Close()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyData = Keys.Enter Then
            Me.Close()
        End If
    End Sub

End Class
