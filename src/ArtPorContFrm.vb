Imports System.IO


Public Class ArtPorContFrm

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub BindingSource1_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DataGrid1_CurrentCellChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Closing this form by any route deletes My Documents/DATA_PROD1.XML, a file that nothing here
    ''' writes; the counts in DATA_PROD.XML stay.
    ''' </summary>
    Private Sub ArtPorContFrm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        File.Delete(("My Documents/DATA_PROD1.XML"))
    End Sub

End Class
