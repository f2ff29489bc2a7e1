Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JobTests

    <Fact>
    Public Sub RapidModeRecordsAMainCodeWithOneUnit()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                main.Controls("TextBox1").Text = "A1"
                Press(main, "TextBox1", Keys.Enter)
                Assert.Equal({"A1=1"}, Entradas())
                main.Close()
            End Sub)
    End Sub

End Class
