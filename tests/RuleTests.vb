Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RuleTests

    <Fact>
    Public Sub UnitsRules()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Click(main, "Button2")
                ' A unit factor of 0 counts as one unit, whatever the quantity typed.
                Enter("TextBox1", "SUELTO").Invoke(main)
                Enter("TextBox2", "5").Invoke(main)
                ' A serial item refuses a quantity below 1.
                Enter("TextBox1", "S1").Invoke(main)
                Answer(Reply(DialogResult.OK))
                Enter("TextBox2", "0").Invoke(main)
                Assert.Equal({"SUELTO=1"}, Entradas())
                Assert.Contains("Las unidades deben ser un número entero para artículos con número de serie.", Messages)
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub NotCountedRules()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Dim datos As New ArchivosXML("My Documents/DATA_PROD.XML", "")
                Dim claves As New List(Of String)
                ' An entry with an empty code counts no item through its empty alternate codes.
                Assert.True(datos.EscribeDataEnt("", "", 1, "", "", ""))
                Answer(Listed(claves))
                Click(main, "Button1")
                Assert.Equal({"A1", "S1", "L1"}, claves)
                ' With every item counted there is nothing to list.
                For Each clave As String In {"A1", "S1", "L1"}
                    datos.EscribeDataEnt("", clave, 1, "", "", "")
                Next
                Answer(Reply(DialogResult.OK))
                Click(main, "Button1")
                Assert.Contains("No hay artículos por contar. ", Messages)
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingCatalogueIsReported()
        Run(Sub()
                File.Delete("My Documents/ARTICULOS_PROD.XML")
                Answer(Reply(DialogResult.OK))
                Dim main As RegEntrada = Start(DialogResult.OK)
                Assert.Contains(Messages, Function(m) m.Contains("ARTICULOS_PROD.XML"))
                main.Close()
            End Sub)
    End Sub

End Class
