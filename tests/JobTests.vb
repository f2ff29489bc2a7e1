Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test a job, through the program's forms as a user drives them.</summary>
Public Class JobTests

    ''' <summary>
    ''' Each test hands Run a body that runs on the UI thread, and queues with Answer, in order, the
    ''' steps for the windows the body will open.
    ''' </summary>
    <Fact>
    Public Sub StartAsksForTheCatalogueAndTerminarEndsTheProgram()
        Run(Sub()
                Dim claves As New List(Of String)
                ' Without the catalogue no code is found and no item is listed.
                Answer(Reply(DialogResult.Cancel), Reply(DialogResult.OK), Enter("TextBox1", "A1"), Reply(DialogResult.OK),
                       Sub(f) Click(f, "Button1"), Listed(claves), Sub(f) Click(f, "Button3"))
                ' Main is reached through reflection because it is not public. It returns only
                ' after the queued steps have ended the program with Button3, which the test name
                ' calls Terminar.
                GetType(RegEntrada).Assembly.GetType("CapturaProd.My.MyApplication").GetMethod("Main", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {New String() {}})
                ' Skip(1) drops the first message, the catalogue prompt that Reply(Cancel)
                ' answered. Without the catalogue, A1 is then reported as not found.
                Assert.Equal({"El Catálogo no fue cargado.", "La Clave del artículo no se encuentra en el catálogo. "}, Messages.Skip(1))
                ' The not-counted list that Button1 opened had no rows to copy.
                Assert.Empty(claves)
                Assert.Empty(Entradas())
            End Sub)
    End Sub

    <Fact>
    Public Sub RapidModeRecordsEachCodeFoundWithOneUnit()
        Run(Sub()
                ' Start(OK) accepts the catalogue prompt, so the catalogue built by Run is loaded.
                Dim main As RegEntrada = Start(DialogResult.OK)
                ' The main window starts in rapid mode, so each Enter records one unit at once and
                ' opens no dialog.
                Enter("TextBox1", "A1").Invoke(main)
                Enter("TextBox1", "A1").Invoke(main)
                ' This answers the not-found message for ZZ, which records nothing.
                Answer(Reply(DialogResult.OK))
                Enter("TextBox1", "ZZ").Invoke(main)
                Assert.Equal({"A1=1", "A1=1"}, Entradas())
                Assert.Contains("La Clave del artículo no se encuentra en el catálogo. ", Messages)
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub AlternateCodeRecordsTheUnitsConfirmedForItsFactor()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Dim prefilled As String = Nothing
                Click(main, "Button2")
                ' CAJA is A1's alternate code C1, with factor U1 = 12.
                Enter("TextBox1", "CAJA").Invoke(main)
                ' UnidadesFrm opens only once a quantity is typed. This step reads its prefilled
                ' value and overrides it with 30.
                Answer(Sub(f)
                           prefilled = f.Controls("TextBox2").Text
                           Enter("TextBox2", "30").Invoke(f)
                       End Sub)
                ' With a quantity of 2, the dialog is prefilled with 12 × 2 = 24, but the 30
                ' confirmed there is what gets recorded.
                Enter("TextBox2", "2").Invoke(main)
                Assert.Equal("24", prefilled)
                Assert.Equal({"CAJA=30"}, Entradas())
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub UnitsModeRecordsTheQuantityTyped()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Click(main, "Button2")
                ' In units mode a found code waits for its quantity, so nothing is recorded yet.
                Enter("TextBox1", "A1").Invoke(main)
                Assert.Empty(Entradas())
                Enter("TextBox2", "3").Invoke(main)
                ' A code not in the catalogue is not recorded, not even after a lot item's QR.
                Enter("TextBox1", "L1|000250|LOTE9|311227").Invoke(main)
                ' An Enter with no quantity typed records L1 with the QR's own quantity.
                Press(main, "TextBox2", Keys.Enter)
                Enter("TextBox1", "ZZ|000100|LOTE9|311227").Invoke(main)
                ' This answers the not-found message raised for ZZ.
                Answer(Reply(DialogResult.OK))
                Press(main, "TextBox2", Keys.Enter)
                Assert.Equal({"A1=3", "L1=2.5 LOTE9 31/12/2027"}, Entradas())
                Click(main, "Button2")
                Assert.Equal("MODO RAPIDO", main.Controls("Label12").Text)
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SerialItemAsksOneNewSerialPerUnit()
        Run(Sub()
                ' A lot X1 of another item, counted before, hides no repeated serial X1.
                IO.File.WriteAllText("My Documents/DATA_PROD.XML", "<DATA><ENTRADAS><ENTRADA CLAVE='L1' UNIDADES='1' SERIE_LOTE='X1'/></ENTRADAS></DATA>")
                Dim main As RegEntrada = Start(DialogResult.OK)
                Click(main, "Button2")
                Enter("TextBox1", "S1").Invoke(main)
                ' The steps run in order. An empty serial is refused and its message is answered;
                ' X1 is accepted; a second X1 is refused as a duplicate; then X2 is accepted.
                Answer(Enter("eLoteSerie", ""), Reply(DialogResult.OK), Enter("eLoteSerie", "X1"),
                       Enter("eLoteSerie", "X1"), Reply(DialogResult.OK), Enter("eLoteSerie", "X2"))
                ' A quantity of 2 asks for two serials and records one row of one unit for each.
                Enter("TextBox2", "2").Invoke(main)
                ' An untracked item counted next keeps no serial.
                Enter("TextBox1", "A1").Invoke(main)
                Enter("TextBox2", "1").Invoke(main)
                Assert.Equal({"L1=1 X1", "S1=1 X1", "S1=1 X2", "A1=1"}, Entradas())
                ' Skip(1) drops the catalogue prompt, leaving the two refusals in the order they
                ' were raised.
                Assert.Equal({"Debe indicar el número de serie. ", "Esta serie ya se encuentra registrada, indique otra serie."}, Messages.Skip(1))
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub LotItemRecordsTheLotAndItsExpiryDate()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                ' An Enter on the date with the lot still empty raises the lot message, which is
                ' answered before the lot and date are filled in.
                Answer(Sub(f) Press(f, "dtpFecha", Keys.Enter), Reply(DialogResult.OK),
                       Sub(f)
                           f.Controls("eLoteSerie").Text = "LT1"
                           Press(f, "eLoteSerie", Keys.Enter)
                           DirectCast(f.Controls("dtpFecha"), DateTimePicker).Value = New Date(2027, 3, 31)
                           Press(f, "dtpFecha", Keys.Enter)
                       End Sub)
                ' L1 is a lot item, so even rapid mode opens the lot dialog.
                Enter("TextBox1", "L1").Invoke(main)
                Assert.Equal({"L1=1 LT1 31/03/2027"}, Entradas())
                Assert.Contains("Debe indicar el número de lote. ", Messages)
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub QrScanRecordsItsQuantityAndALotWithoutTheDialog()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Enter("TextBox1", "L1|000250|LOTE9|311227").Invoke(main)
                ' SINLOTE records only the quantity 000300, which is 3, with no lot or date.
                Enter("TextBox1", "A1|000300|SINLOTE|311227").Invoke(main)
                Assert.Equal({"L1=2.5 LOTE9 31/12/2027", "A1=3"}, Entradas())
                main.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub NotCountedListsTheItemsNoneOfWhoseCodesWasCounted()
        Run(Sub()
                Dim main As RegEntrada = Start(DialogResult.OK)
                Dim before As New List(Of String), after As New List(Of String)
                Answer(Listed(before))
                Click(main, "Button1")
                ' SUELTO is one of A1's alternate codes, so counting it removes A1 from the list.
                Enter("TextBox1", "SUELTO").Invoke(main)
                Answer(Listed(after))
                Click(main, "Button1")
                Assert.Equal({"A1", "S1", "L1"}, before)
                Assert.Equal({"S1", "L1"}, after)
                main.Close()
            End Sub)
    End Sub

End Class
