' Records incoming article quantities that are typed or scanned into TextBox1. Each code is
' checked against an article catalog read from an XML file, and accepted entries are written
' through ArchivosXML. RegEntrada_Load builds the writer and optionally runs CargarDatos, which
' must fill My_DataSet before any lookup can succeed; Verifica then matches a code against the
' main key or the alternate codes C1 to C5, sets Seguimiento and may rewrite the quantity. The key
' handlers branch on Seguimiento: serial items ("S") register one unit per dialog pass, lot items
' ("L") register the whole quantity once, and untracked items ("N") register without a dialog.
' Scans longer than 20 characters are split by DecodificaQR into the g-prefixed fields, and the
' handlers read those fields afterwards; the text of Label12 holds the current mode, which Button2
' toggles.
Imports System.IO
Imports System.Xml

Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Writer built in RegEntrada_Load from both XML paths; Registra_nodo passes every accepted
    ''' entry to its EscribeDataEnt.
    ''' </summary>
    Private DatosXML As ArchivosXML

    Private strPathData As String
    Private strPathArticulos As String
    Private ArtPorCont As ArtPorContFrm
    Private FmUnidades As UnidadesFrm
    Private DescripArt As String

    ''' <summary>
    ''' Starts as an empty standalone table and holds the ENTRADA table once CargarDatosProd has
    ''' run.
    ''' </summary>
    Private tableData As New DataTable
    ''' <summary>
    ''' Catalog table: an empty standalone table until CargarDatos points it at the ROW table of
    ''' My_DataSet and puts a primary key on CLAVE_ARTICULO.
    ''' </summary>
    Private My_DataTable As New DataTable
    ''' <summary>
    ''' Tracking type of the last article Verifica matched, copied from its SEGUIMIENTO column; the
    ''' handlers act on "S", "L" and "N" and register nothing for any other value.
    ''' </summary>
    Public Seguimiento As String

    ''' <summary>
    ''' Parts of the last QR scan as left by DecodificaQR: article code, quantity text with two
    ''' decimals, lot text and date text.
    ''' </summary>
    Public gCODE As String
    Public gCant As String
    Public gLote As String
    Public gFecha As String
    ''' <summary>
    ''' Set on every Enter in TextBox1 to "QR" or "N"; TextBox2_KeyDown_1 reads it later to know
    ''' whether the code in TextBox1 came from a QR scan.
    ''' </summary>
    Public gModo As String
    ''' <summary>
    ''' Catalog data set filled by ReadXml in CargarDatos; its ROW table is the one Verifica
    ''' searches.
    ''' </summary>
    Friend My_DataSet As New DataSet("ROW")
    ''' <summary>
    ''' Entry data set refilled by CargarDatosProd; ExisteClave searches its ENTRADA table.
    ''' </summary>
    Friend DATASET_DATA As New DataSet("ENTRADA")


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Handles Enter on the code box. In MODO RAPIDO it validates and registers at once with the
    ''' fixed quantity in TextBox2; in MODO UNIDADES it only prepares TextBox2 and moves focus
    ''' there, leaving registration to TextBox2_KeyDown_1.
    ''' </summary>
    Private Sub TextBox1_KeyDown_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim NEWClave As String
        Dim ClavePrincipal As String = ""
        Dim Unidades As Double

        If e.KeyData = Keys.Enter Then


            'SI ES CODIGO QR
            gModo = "N" 'NO ES QR
            ' Only the text length separates a QR payload from a plain code: a 24-character scan
            ' such as ABC123|001250|L77|311224 is decoded and TextBox1 is replaced by its article
            ' part ABC123, while a code of 20 characters or fewer is used as typed.
            If Len(TextBox1.Text) > 20 Then
                gModo = "QR"
                NEWClave = TextBox1.Text
                ' Cleared first because DecodificaQR hands back its results through these fields,
                ' not through its ByVal parameters.
                gCant = ""
                gLote = ""
                gFecha = ""
                DecodificaQR(NEWClave, gCant, gLote, gFecha)
                TextBox1.Text = gCODE
            End If
            If Label12.Text = "MODO RAPIDO" Then
                ' A QR quantity segment of exactly two zeros decodes to ".00"; in this mode the
                ' fixed quantity from TextBox2, normally "1", is used instead.
                If gCant = ".00" Then
                    gCant = TextBox2.Text
                End If
                ' Read after the QR branch, so NEWClave holds the decoded article part rather than
                ' the whole payload.
                NEWClave = TextBox1.Text
                ' Read before Verifica, which can rewrite TextBox2 with the unit factor of an
                ' alternate code. UnidadesCapturadas holds the quantity as entered and Unidades
                ' holds it after the lookup. A serial-tracked item is refused if either is below
                ' 1, or if Unidades is not a whole number.
                Dim UnidadesCapturadas As Double = 1 * TextBox2.Text

                If Verifica(NEWClave, ClavePrincipal, Unidades, True) Then

                    ' After Verifica, TextBox2 holds the unit factor of a matched alternate code,
                    ' or the value confirmed in its dialog, or the untouched entry for a main-key
                    ' match; e.g. a C2 code with U2 = 12 and quantity 1 shows 12 in the dialog
                    ' and, if accepted, gives Unidades = 12.
                    Unidades = TextBox2.Text

                    TextBox2.Focus()
                    Me.TextBox2.SelectAll()

                    If Seguimiento = "S" And UnidadesCapturadas < 1 Then
                        MessageBox.Show("Las unidades deben ser un número entero para artículos con número de serie.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    ElseIf Seguimiento = "S" And (Unidades < 1 Or Int(Unidades) <> Unidades) Then
                        MessageBox.Show("Las unidades deben ser un número entero para artículos con número de serie.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else
                        If Seguimiento = "S" Then
                            ' Each unit gets its own serial dialog and its own entry of 1, so a
                            ' quantity of 3 opens the dialog three times and writes three entries.
                            ' The QR path takes its loop bound from the gCant text converted to
                            ' Integer. NEWClave is a local copy, so Registra_nodo clearing
                            ' TextBox1 after the first write does not change the code used for
                            ' later units.
                            If gModo = "QR" Then
                                For b As Integer = 1 To gCant
                                    'POR CADA UNIDAD
                                    VerificaLotes(NEWClave)
                                    'INGRESA LAS UNIDAD EN 1
                                    Registra_nodo(NEWClave, 1)
                                Next b
                            Else
                                For a As Integer = 1 To Unidades
                                    'POR CADA UNIDAD
                                    VerificaLotes(NEWClave)
                                    'INGRESA LAS UNIDAD EN 1
                                    Registra_nodo(NEWClave, 1)
                                Next a
                            End If
                        End If
                        If Seguimiento = "L" Then
                            'Si es por Lote, verifica el lote y registra la cantidad de unidades
                            If gModo = "QR" Then
                                ' A QR scan already carries lot and date, so the dialog is not
                                ' shown: its fields are filled from gLote and gFecha (text such as
                                ' 31/12/24, converted to a Date for the picker) and the decoded
                                ' quantity goes into one entry.
                                fmSeriesLotes.dtpFecha.Value = gFecha
                                fmSeriesLotes.eLoteSerie.Text = gLote
                                fmSeriesLotes.eSeguimiento.Text = Seguimiento
                                Registra_nodo(NEWClave, gCant)
                            Else
                                ' A typed code opens the lot dialog once and writes the whole
                                ' quantity in a single entry.
                                VerificaLotes(NEWClave)
                                Registra_nodo(NEWClave, Unidades)
                            End If
                        End If

                        If Seguimiento = "N" Then
                            ' Clears the serial or lot and the tracking type the shared dialog
                            ' may still hold from an earlier serial or lot item.
                            VerificaLotes(NEWClave)
                            fmSeriesLotes.eSeguimiento.Text = ""
                            ' A QR scan registers its decoded quantity; a typed code registers
                            ' Unidades.
                            Registra_nodo(NEWClave, If(gModo = "QR", CDbl(gCant), Unidades))
                        End If
                    End If
                    ' Restores the fixed quantity for the next scan; a failed serial check above
                    ' exits before reaching this.
                    TextBox2.Text = "1"

                End If
            Else
                ' Outside MODO RAPIDO the Enter only moves on to the quantity box.
                TextBox2.Focus()
            End If


            ' Prefills TextBox2 with the decoded QR quantity, or leaves it blank when the scan
            ' decoded to ".00" or was not a QR, so the user confirms or types the quantity and
            ' presses Enter there.
            If Label12.Text = "MODO UNIDADES" Then
                'verificar si es qr
                If gModo = "QR" Then
                    If gCant = ".00" Then
                        TextBox2.Text = ""
                    Else
                        TextBox2.Text = gCant
                    End If
                Else
                    TextBox2.Text = ""
                End If
                TextBox2.Focus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Splits a payload of the form code|quantity|lot|date into gCODE, gCant, gLote and gFecha, the
    ''' only way its results leave since every parameter is ByVal. The payload is wrapped in quotes
    ''' first and indexed from 0, so scanning starts past the opening quote.
    ''' </summary>
    Private Function DecodificaQR(ByVal lClave As String, ByVal lCantidad As String, ByVal lLote As String, ByVal lFecha As String) As Boolean

        Dim NEWCode, Texto As String
        NEWCode = "'" & lClave & "'"
        lClave = ""
        Dim Cantidad As String
        Dim Contador As Integer
        Dim Cont As Double
        Dim bandera As Boolean
        Dim i As Integer
        Dim Linea As String

        ' Starting at 1 skips the opening quote. Each segment loop appends characters up to the
        ' next "|" and leaves i just past it; with 'ABC123|001250|L77|311224' the first loop stops
        ' at index 7, giving ABC123 and i = 8.
        i = 1
        'QR
        'ARTICULO
        For j = i To Len(NEWCode)
            Texto = (NEWCode(j))
            If Texto = "|" Then
                i = j + 1
                Exit For
            End If
            lClave = lClave + Texto

        Next
        gCODE = lClave
        Cantidad = ""
        Linea = ""
        'CANTIDAD

        For m = i To Len(NEWCode)
            Texto = (NEWCode(m))
            If Texto = "|" Then
                i = m + 1
                Exit For
            End If
            Cantidad = Cantidad + Texto

        Next
        'Formato de cantidad 0000.00
        Contador = 0
        ' Inserts a decimal point before the last two characters: 001250 gives Cont = 4 and
        ' becomes 0012.50; a two-character 00 becomes .00 and an empty segment stays empty.
        Cont = Len(Cantidad) - 2
        For n = Contador To Len(Cantidad) - 1
            Texto = (Cantidad(n))
            If Cont = n Then
                Linea = Linea & "."
            End If
            Linea = Linea & Texto

        Next
        gCant = Linea

        lLote = ""
        'LOTE

        For o = i To Len(NEWCode)
            Texto = (NEWCode(o))
            If Texto = "|" Then
                i = o + 1
                Exit For
            End If
            lLote = lLote & Texto

        Next
        gLote = lLote

        ' Takes every character from i up to index Len - 2, which excludes the closing quote; with
        ' the example payload that is 311224.
        lFecha = ""
        'FECHA

        For p = i To Len(NEWCode) - 2
            Texto = (NEWCode(p))
            If Texto = "" Then
                i = p + 1
                Exit For
            End If
            lFecha = lFecha & Texto
        Next
        'Formato de fecha
        Contador = 0
        Cont = 0
        Dim fecha As String
        fecha = ""


        ' Inserts "/" before the third and fifth characters, so 311224 becomes 31/12/24; the parts
        ' are not checked as a date here.
        For q = Contador To Len(lFecha) - 1
            Texto = (lFecha(q))
            Cont = Cont + 1
            If Cont = 3 Or Cont = 5 Then
                fecha = fecha & "/"
            End If
            fecha = fecha & Texto

        Next
        gFecha = fecha

        Return bandera

    End Function


    ''' <summary>
    ''' Prepares the shared fmSeriesLotes dialog for the tracking type in Seguimiento and, for "S"
    ''' and "L" only, shows it modally with the article key, so the caller resumes once the user
    ''' closes it. It returns True on every path, and the callers ignore the result.
    ''' </summary>
    Private Function VerificaLotes(ByVal ClaveArticulo As String) As Boolean

        ' The dialog receives the tracking type on every call; the "N" callers blank it again
        ' afterwards.
        fmSeriesLotes.eSeguimiento.Text = Seguimiento

        ' Serial layout: the date label and picker are hidden and the serial box is emptied before
        ' each unit.
        If Seguimiento = "S" Then
            fmSeriesLotes.Text = "Números de serie"
            fmSeriesLotes.lblLoteSerie.Text = "Serie: "
            fmSeriesLotes.lblFecha.Visible = False
            fmSeriesLotes.eLoteSerie.Text = ""
            fmSeriesLotes.dtpFecha.Visible = False
            fmSeriesLotes.btnAceptar.Location = New Point(57, 109)
            fmSeriesLotes.eClave.Text = ClaveArticulo
            fmSeriesLotes.ShowDialog()
        End If

        ' Lot layout: the expiry-date label and picker are shown next to the lot box.
        If Seguimiento = "L" Then
            'Lote
            fmSeriesLotes.Text = "Números de lotes"
            fmSeriesLotes.lblLoteSerie.Text = "Lote: "
            fmSeriesLotes.lblFecha.Text = "Fecha de caducidad: "
            fmSeriesLotes.lblFecha.Visible = True
            fmSeriesLotes.eLoteSerie.Text = ""
            fmSeriesLotes.dtpFecha.Visible = True
            fmSeriesLotes.btnAceptar.Location = New Point(50, 185)
            fmSeriesLotes.eClave.Text = ClaveArticulo
            fmSeriesLotes.ShowDialog()
        End If

        ' Untracked items get no dialog; only the lot box and the picker text are reset.
        If Seguimiento = "N" Then
            fmSeriesLotes.Text = "Números de lotes"
            fmSeriesLotes.lblLoteSerie.Text = "Lote: "
            fmSeriesLotes.eLoteSerie.Text = ""
            fmSeriesLotes.dtpFecha.Text = ""
        End If
        Return True
    End Function

    ''' <summary>
    ''' Finds the catalog row for a code and returns True with ClavePrincipal, Seguimiento and
    ''' Unidades set, or shows "not in catalog" and returns False. Columns are tried in the order
    ''' CLAVE_ARTICULO, C1, C2, C3, C4, C5. Each attempt takes element 0 of DataTable.Select, so no
    ''' match throws and the Catch turns it into a miss. A missing ROW table, when the catalog was
    ''' not loaded, fails every attempt the same way.
    ''' </summary>
    Private Function Verifica(ByVal CLAVE As String, ByRef ClavePrincipal As String, ByRef Unidades As Double, ByVal MostrarDialog As Boolean) As Boolean

        Dim U2 As Double
        Dim U1 As Double
        Dim Encontrado As Boolean
        Dim siPrin As Boolean
        Dim si1, si2, si3, si4, si5 As Boolean
        Dim UNIDADESiniciales As Double
        Dim Cantidad As Double

        Dim MyRow As DataRow

        Dim UnidadesFrm1 As New UnidadesFrm
        si1 = False
        si2 = False
        si3 = False
        si4 = False
        si5 = False
        siPrin = False

        ' Quotes the code as a filter literal and doubles embedded quotes, so O'HARA becomes
        ' 'O''HARA'.
        CLAVE = "'" & Replace(CLAVE, "'", "''") & "'"
        UnidadesFrm1.TextBox2.Text = ""

        Cantidad = 0
        ' The argument is overwritten here, so the unit dialog opens only when a matched unit
        ' factor is above 1.
        MostrarDialog = False
        Try
            'Verifica en la clave principal
            MyRow = My_DataSet.Tables("ROW").Select("CLAVE_ARTICULO =" & CLAVE)(0)
            ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
            Seguimiento = MyRow("SEGUIMIENTO").ToString
            ' A main-key match has a factor of 1, so no unit dialog opens for it.
            UNIDADESiniciales = 1
            If UNIDADESiniciales > 1 Then
                MostrarDialog = True
            End If


            If MostrarDialog Then
                Cantidad = (UNIDADESiniciales) * TextBox2.Text
                UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                UnidadesFrm1.ShowDialog()
                UNIDADESiniciales = UnidadesFrm1.TextBox2.Text
            End If

            ' The quantity is taken from TextBox2 as typed and TextBox2 is left unchanged; text
            ' that is not a number throws here and the attempt counts as a miss, even though
            ' ClavePrincipal and Seguimiento are already set.
            UNIDADESiniciales = (TextBox2.Text)
            Unidades = UNIDADESiniciales
            siPrin = True
            Encontrado = True
        Catch ex As Exception
            siPrin = False
        End Try

        If siPrin = False Then

            Try
                'Verifica en la columna 1
                MyRow = My_DataSet.Tables("ROW").Select("C1 =" & CLAVE)(0)
                ' A U1 value that cannot be read as a Double, an empty one included, throws and
                ' sends the search on to C2.
                U1 = MyRow("U1")
                ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
                Seguimiento = MyRow("SEGUIMIENTO").ToString

                ' Factors above 1 open UnidadesFrm prefilled with factor times the typed quantity,
                ' e.g. U1 = 12 and TextBox2 = 2 shows 24, and the user's value replaces the
                ' factor. A factor above 0 up to 1 is copied without a dialog, and 0 or below
                ' gives 1.
                If U1 > 1 Then
                    MostrarDialog = True
                End If

                If U1 > 0 Then

                    If MostrarDialog Then
                        Cantidad = (U1) * TextBox2.Text
                        UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                        UnidadesFrm1.ShowDialog()
                        U1 = UnidadesFrm1.TextBox2.Text
                    End If
                    TextBox2.Text = CStr(U1)
                    Unidades = U1
                Else
                    Unidades = 1
                End If

                ' TextBox2 always ends showing the final quantity, which the MODO RAPIDO caller
                ' reads back.
                TextBox2.Text = Unidades.ToString
                si1 = True
                Encontrado = True
            Catch ex As Exception
                si1 = False

            End Try


            If si1 = False Then

                ' Tried only when C1 missed; C2 to C5 repeat the C1 steps with their own unit
                ' columns U2 to U5.
                Try
                    'Verifica en la columna 2
                    MyRow = My_DataSet.Tables("ROW").Select("C2 =" & CLAVE)(0)
                    U2 = MyRow("U2")
                    ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
                    Seguimiento = MyRow("SEGUIMIENTO").ToString
                    If U2 > 1 Then
                        MostrarDialog = True
                    End If
                    If U2 > 0 Then

                        If MostrarDialog Then
                            Cantidad = (U2) * TextBox2.Text
                            UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                            UnidadesFrm1.ShowDialog()
                            U2 = UnidadesFrm1.TextBox2.Text
                        End If
                        TextBox2.Text = CStr(U2)
                        Unidades = U2
                    Else
                        Unidades = 1
                    End If
                    TextBox2.Text = Unidades.ToString
                    si2 = True
                    Encontrado = True

                Catch ex As Exception

                    si2 = False
                End Try

                If si2 = False Then


                    Try
                        'Verifica en la columna 3
                        MyRow = My_DataSet.Tables("ROW").Select("C3 =" & CLAVE)(0)
                        Dim U3 As Double
                        U3 = MyRow("U3")
                        ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
                        Seguimiento = MyRow("SEGUIMIENTO").ToString
                        If U3 > 1 Then
                            MostrarDialog = True
                        End If
                        If U3 > 0 Then

                            If MostrarDialog Then
                                Cantidad = (U3) * TextBox2.Text
                                UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                                UnidadesFrm1.ShowDialog()
                                U3 = UnidadesFrm1.TextBox2.Text
                            End If
                            TextBox2.Text = CStr(U3)
                            Unidades = U3
                        Else
                            Unidades = 1
                        End If
                        TextBox2.Text = Unidades.ToString
                        si3 = True
                        Encontrado = True
                    Catch ex As Exception

                        si3 = False
                    End Try

                    If si3 = False Then


                        Try
                            'Verifica en la columna 4
                            MyRow = My_DataSet.Tables("ROW").Select("C4 =" & CLAVE)(0)
                            Dim U4 As Double
                            U4 = MyRow("U4")
                            ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
                            Seguimiento = MyRow("SEGUIMIENTO").ToString
                            If U4 > 1 Then
                                MostrarDialog = True
                            End If
                            If U4 > 0 Then

                                If MostrarDialog Then
                                    Cantidad = (U4) * TextBox2.Text
                                    UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                                    UnidadesFrm1.ShowDialog()
                                    U4 = UnidadesFrm1.TextBox2.Text
                                End If
                                TextBox2.Text = CStr(U4)
                                Unidades = U4
                            Else
                                Unidades = 1
                            End If
                            TextBox2.Text = Unidades.ToString
                            si4 = True
                            Encontrado = True
                        Catch ex As Exception

                            si4 = False
                        End Try

                        If si4 = False Then

                            Try
                                'Verifica en la columna 5
                                MyRow = My_DataSet.Tables("ROW").Select("C5 =" & CLAVE)(0)
                                Dim U5 As Double
                                U5 = MyRow("U5")
                                ClavePrincipal = MyRow("CLAVE_ARTICULO").ToString
                                Seguimiento = MyRow("SEGUIMIENTO").ToString
                                If U5 > 1 Then
                                    MostrarDialog = True
                                End If
                                If U5 > 0 Then

                                    If MostrarDialog Then
                                        Cantidad = (U5) * TextBox2.Text
                                        UnidadesFrm1.TextBox2.Text = Cantidad.ToString
                                        UnidadesFrm1.ShowDialog()
                                        U5 = UnidadesFrm1.TextBox2.Text
                                    End If


                                    TextBox2.Text = CStr(U5)
                                    Unidades = U5

                                Else
                                    Unidades = 1
                                End If
                                TextBox2.Text = Unidades.ToString

                                si5 = True
                                Encontrado = True

                            Catch ex As Exception

                                si5 = False
                            End Try
                        End If
                    End If
                End If
            End If
        End If

        ' All six searches missed; focus returns to TextBox1 with its text selected so the code
        ' can be rescanned.
        If (si4 Or si3 Or si2 Or siPrin Or si1 Or si5) = False Then

            TextBox2.Focus()
            Me.TextBox2.SelectAll()
            MessageBox.Show("La Clave del artículo no se encuentra en el catálogo. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            TextBox1.Focus()
            Me.TextBox1.SelectAll()
            Return False
        End If

        Return Encontrado

    End Function
    ''' <summary>
    ''' Writes one entry through EscribeDataEnt with the code, the quantity and the texts of Label4,
    ''' Label11 and Label10. A non-empty Mensaje from the writer is shown and the inputs are kept;
    ''' otherwise the inputs are cleared for the next article. An empty code or a quantity of 0
    ''' writes nothing and asks for both.
    ''' </summary>
    Private Sub Registra_nodo(ByVal CODE As String, ByVal CONTENIDO As Double)
        Dim Mensaje As String

        If CODE <> "" And CONTENIDO <> 0 Then

            DatosXML.EscribeDataEnt(Mensaje, CODE, CONTENIDO, Label4.Text, Label11.Text, Label10.Text)

            If Mensaje <> "" Then
                MessageBox.Show(Mensaje, "Producción", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                TextBox2.Focus()


            Else
                ' In MODO RAPIDO TextBox2 keeps its fixed quantity, so only the code is cleared.
                If Label12.Text = "MODO RAPIDO" Then
                    TextBox1.Text = ""
                    TextBox1.Focus()
                Else
                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox2.Focus()
                End If
            End If


        Else

            MessageBox.Show("Indique la Clave y las Unidades", "JIT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            TextBox2.Focus()

        End If

    End Sub

    Private Sub RegEntrada_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Up Then
        End If

        If e.KeyCode = Keys.Down Then
        End If


        If e.KeyCode = Keys.Left Then
        End If

        If e.KeyCode = Keys.Right Then
        End If


        If e.KeyCode = Keys.Enter Then
        End If

    End Sub

    ''' <summary>
    ''' Creates the XML writer, then asks before loading the catalog; declining leaves My_DataSet
    ''' without a ROW table, so every lookup ends in the not-in-catalog message until CargarDatos
    ''' runs.
    ''' </summary>
    Private Sub RegEntrada_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        strPathData = "My Documents/DATA_PROD.XML"

        strPathArticulos = "My Documents/ARTICULOS_PROD.XML"

        DatosXML = New ArchivosXML(strPathData, strPathArticulos)

        TextBox1.Text = "" : TextBox2.Text = "" : TextBox2.Focus()

        If MessageBox.Show("Se cargará el Catálogo de Artículos, este proceso puede ser tardado. Presiona OK para continuar.", "Producción", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
            CargarDatos()
        Else
            MessageBox.Show("El Catálogo no fue cargado.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
        ' The starting mode comes from the designer text of Label12; MODO RAPIDO fixes the
        ' quantity at 1 and locks TextBox2, the same as Button2_Click_1 does.
        If Label12.Text = "MODO RAPIDO" Then
            TextBox2.Text = "1"
            TextBox2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Replaces the catalog with the contents of the articles file and keys it on CLAVE_ARTICULO.
    ''' Any failure, such as a missing file, a file without ROW elements, or repeated or missing
    ''' article keys refused by the primary key, is shown in a message box and not rethrown.
    ''' </summary>
    Public Sub CargarDatos()
        Try
            ' Read in an xml doc.
            Using FStream As New FileStream(strPathArticulos, FileMode.Open)
                ' Load the stream into the xml reader
                Dim myXmlReader As New XmlTextReader(FStream)
                ' With no resolver, the reader fetches no external DTDs or entities while parsing.
                myXmlReader.XmlResolver = Nothing

                'CLEAR DATASET
                My_DataSet.Clear()
                ' Reset drops the tables and schema of the previous load, so ReadXml infers them
                ' again from this file.
                My_DataSet.Reset()

                'CARGA EL DATASET
                My_DataSet.ReadXml(myXmlReader)
                ' Close the reader
                myXmlReader.Close()
            End Using

            'CLEAR DATATABLE
            My_DataTable.Clear()
            My_DataTable.Constraints.Clear()
            ' From here My_DataTable is the same object as the ROW table, so the key added next
            ' constrains the rows Verifica searches.
            My_DataTable = My_DataSet.Tables("ROW")


            'CREA UNA LLAVE PRIMARIA DE LAS CLAVES PRINCIPALES
            My_DataTable.Constraints.Add("PKClave", My_DataSet.Tables("ROW").Columns("CLAVE_ARTICULO"), True)

            TextBox1.Focus()

        Catch exc As Exception
            ' Show the exception.
            MessageBox.Show(exc.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the entry file into DATASET_DATA with the same steps as CargarDatos but adds no key;
    ''' ExisteClave needs this to have run first. A failure is shown in a message box.
    ''' </summary>
    Public Sub CargarDatosProd(ByVal strPathDatosProd As String)
        Try
            ' Read in an xml doc.
            Using FStream As New FileStream(strPathDatosProd, FileMode.Open)
                ' Load the stream into the xml reader
                Dim myXmlReader As New XmlTextReader(FStream)
                myXmlReader.XmlResolver = Nothing

                'CLEAR DATASET
                DATASET_DATA.Clear()
                DATASET_DATA.Reset()

                'CARGA EL DATASET
                DATASET_DATA.ReadXml(myXmlReader)
                ' Close the reader
                myXmlReader.Close()
            End Using

            'CLEAR DATATABLE
            tableData.Clear()
            tableData.Constraints.Clear()
            tableData = DATASET_DATA.Tables("ENTRADA")


            TextBox1.Focus()

        Catch exc As Exception
            ' Show the exception.
            MessageBox.Show(exc.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows in ArtPorContFrm the catalog articles still without an entry. When the data file
    ''' exists, an article is listed only if ExisteClave finds none of its six codes in the ENTRADA
    ''' table; otherwise every catalog article is listed. The grid is bound through a BindingSource
    ''' to a two-column table built here.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ArtPorCont = New ArtPorContFrm
        Dim Cont As Integer
        Dim col As DataColumn
        Dim ds As DataSet
        Dim drNew As DataRow

        Dim LocalDataTable As New DataTable("GRID")
        col = New DataColumn

        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "Clave"
        col.Caption = "Clave"
        col.ReadOnly = False
        col.Unique = True
        LocalDataTable.Columns.Add(col)

        col = New DataColumn

        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "Descripcion"
        col.AutoIncrement = False
        col.Caption = "Descripción"
        col.ReadOnly = False
        col.Unique = False
        LocalDataTable.Columns.Add(col)


        ' Clave is the primary key, so a repeated article key would make Rows.Add throw;
        ' CargarDatos already makes CLAVE_ARTICULO unique in the catalog.
        Dim PrimaryKeyColumns(0) As DataColumn
        PrimaryKeyColumns(0) = LocalDataTable.Columns("Clave")
        LocalDataTable.PrimaryKey = PrimaryKeyColumns

        ds = New DataSet
        ds.Tables.Add(LocalDataTable)

        Cont = 0
        ' This is the file RegEntrada_Load passes to ArchivosXML as its data path; it is reloaded
        ' on each click before the comparison.
        If File.Exists("My Documents/DATA_PROD.XML") Then

            Dim rows As DataRowCollection
            rows = My_DataTable.Rows
            CargarDatosProd("My Documents/DATA_PROD.XML")

            For Each dr As DataRow In rows
                'Solo los articulos que no se han contado
                If Not ExisteClave(dr("CLAVE_ARTICULO").ToString, dr("C1").ToString, dr("C2").ToString, dr("C3").ToString, dr("C4").ToString, dr("C5").ToString) Then

                    drNew = LocalDataTable.NewRow
                    drNew("Clave") = dr("CLAVE_ARTICULO").ToString
                    drNew("Descripcion") = dr("NOMBRE").ToString
                    LocalDataTable.Rows.Add(drNew)
                    Cont = Cont + 1
                End If

            Next

            ' With no catalog loaded, My_DataTable has no rows, so this branch reports nothing to
            ' count, while the branch below shows an empty grid.
            If Cont > 0 Then
                Dim mySource As BindingSource
                mySource = New BindingSource
                mySource.DataSource = LocalDataTable
                ArtPorCont.DataGrid1.DataSource = mySource
                ArtPorCont.ShowDialog()

            Else
                MessageBox.Show("No hay artículos por contar. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

            End If

        Else
            Dim rows As DataRowCollection
            rows = My_DataTable.Rows

            For Each dr As DataRow In rows
                drNew = LocalDataTable.NewRow
                drNew("Clave") = dr("CLAVE_ARTICULO").ToString
                drNew("Descripcion") = dr("NOMBRE").ToString
                LocalDataTable.Rows.Add(drNew)
            Next

            Dim mySource As BindingSource
            mySource = New BindingSource
            mySource.DataSource = LocalDataTable

            ArtPorCont.DataGrid1.DataSource = mySource
            ArtPorCont.ShowDialog()

            TextBox1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The label text is itself the mode flag compared everywhere else, so it must stay exactly
    ''' "MODO RAPIDO" or "MODO UNIDADES". Switching to MODO UNIDADES unlocks and blanks the
    ''' quantity; switching back locks it at 1.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Label12.Text = "MODO RAPIDO" Then
            Label12.Text = "MODO UNIDADES"
            TextBox2.Text = ""
            TextBox2.Enabled = True
        Else
            Label12.Text = "MODO RAPIDO"
            TextBox2.Text = "1"
            TextBox2.Enabled = False
        End If

        TextBox1.Focus()
    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True if any non-empty key among the main key and the five alternates appears in the
    ''' CLAVE column of the ENTRADA table. Each alternate is searched only while the flag of the
    ''' search just before it is unset. A miss, like a missing ENTRADA table, shows up as the
    ''' exception from indexing an empty Select result.
    ''' </summary>
    Public Function ExisteClave(ByVal ClaPrin As String, ByVal Clave1 As String, ByVal Clave2 As String, ByVal Clave3 As String, ByVal Clave4 As String, ByVal Clave5 As String) As Boolean 'Verifica que exista la clave del articulo en el dataset ingresado.

        Dim ExistePrin As Boolean = False
        Dim dr As DataRow                                       'declaramos una variable dr como objeto de la clase DataRow
        Dim Existe1, Existe2, Existe3, Existe4, Existe5 As Boolean
        Dim SQL As String                                       'declaramos una variable de nombre SQL de tipo String
        Existe1 = False : Existe2 = False : Existe3 = False : Existe4 = False : Existe5 = False
        If ClaPrin <> "" Then
            Try
                SQL = "CLAVE = '" & Replace(ClaPrin, "'", "''") & "'"       'asignamos a la variable SQL un encabezado que servira para hacer una consulta al dataset ya cargado
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)                'hacemos la consulta de la clave principal y la asignamos al objeto DataRow con el nombre de "dr"
                ExistePrin = True
            Catch ex As Exception
                ExistePrin = False
            End Try
        End If
        'Si no existe la Clave Principal sigue buscando
        If Clave1 <> "" AndAlso ExistePrin = False Then
            Try
                SQL = "CLAVE = '" & Replace(Clave1, "'", "''") & "'"
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)
                Existe1 = True
            Catch ex As Exception
                Existe1 = False
            End Try
        End If

        If Clave2 <> "" AndAlso Existe1 = False Then
            Try
                SQL = "CLAVE = '" & Replace(Clave2, "'", "''") & "'"
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)
                Existe2 = True
            Catch ex As Exception
                Existe2 = False
            End Try
        End If

        If Clave3 <> "" AndAlso Existe2 = False Then
            Try
                SQL = "CLAVE = '" & Replace(Clave3, "'", "''") & "'"
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)
                Existe3 = True
            Catch ex As Exception
                Existe3 = False
            End Try
        End If

        If Clave4 <> "" AndAlso Existe3 = False Then
            Try
                SQL = "CLAVE = '" & Replace(Clave4, "'", "''") & "'"
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)
                Existe4 = True
            Catch ex As Exception
                Existe4 = False
            End Try
        End If

        If Clave5 <> "" AndAlso Existe4 = False Then
            Try
                SQL = "CLAVE = '" & Replace(Clave5, "'", "''") & "'"
                dr = DATASET_DATA.Tables("ENTRADA").Select(SQL)(0)
                Existe5 = True
            Catch ex As Exception
                Existe5 = False
            End Try
        End If
        If (ExistePrin = False And Existe1 = False And Existe2 = False And Existe3 = False And Existe4 = False And Existe5 = False) Then
            Return False
        Else : Return True
        End If

    End Function

    ''' <summary>
    ''' Registers on Enter in the quantity box, only in MODO UNIDADES and only when both boxes hold
    ''' text. It repeats the tracking rules of TextBox1_KeyDown_1, but the quantity typed here wins:
    ''' for a QR scan it replaces gCant, which the serial loop and the lot entry then use.
    ''' </summary>
    Private Sub TextBox2_KeyDown_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        FmUnidades = New UnidadesFrm
        Dim NEWClave As String
        Dim ClavePrincipal As String = ""
        Dim Unidades As Double

        If e.KeyData = Keys.Enter Then
            If TextBox1.Text <> "" And TextBox2.Text <> "" And Label12.Text = "MODO UNIDADES" Then
                NEWClave = TextBox1.Text
                Dim UnidadesCapturadas As Double
                If gModo = "QR" Then
                    UnidadesCapturadas = 1 * TextBox2.Text
                    gCant = TextBox2.Text
                Else
                    UnidadesCapturadas = 1 * TextBox2.Text
                End If
                ' Runs before the tracking checks because it sets Seguimiento and Unidades.
                ' UnidadesCapturadas was read first, so it keeps the quantity as typed.
                If Not Verifica(NEWClave, ClavePrincipal, Unidades, False) Then Exit Sub
                If Seguimiento = "S" And UnidadesCapturadas < 1 Then
                    MessageBox.Show("Las unidades deben ser un número entero para artículos con número de serie.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                ElseIf Seguimiento = "S" And (Unidades < 1 Or Int(Unidades) <> Unidades) Then
                    MessageBox.Show("Las unidades deben ser un número entero para artículos con número de serie.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                Else
                    If Seguimiento = "S" Then
                        If gModo = "QR" Then
                            For b As Integer = 1 To gCant
                                'POR CADA UNIDAD
                                VerificaLotes(NEWClave)
                                'INGRESA LAS UNIDAD EN 1
                                Registra_nodo(NEWClave, 1)
                            Next b
                        Else
                            For a As Integer = 1 To Unidades
                                'POR CADA UNIDAD
                                VerificaLotes(NEWClave)
                                'INGRESA LAS UNIDAD EN 1
                                Registra_nodo(NEWClave, 1)
                            Next a
                        End If
                    End If
                    If Seguimiento = "L" Then
                        'Si es por Lote, verifica el lote y registra la cantidad de unidades
                        If gModo = "QR" Then
                            fmSeriesLotes.dtpFecha.Value = gFecha
                            fmSeriesLotes.eLoteSerie.Text = gLote
                            fmSeriesLotes.eSeguimiento.Text = Seguimiento
                            Registra_nodo(NEWClave, gCant)
                        Else
                            VerificaLotes(NEWClave)
                            Registra_nodo(NEWClave, Unidades)
                        End If
                    End If

                    If Seguimiento = "N" Then
                        VerificaLotes(NEWClave)
                        fmSeriesLotes.eSeguimiento.Text = ""
                        Registra_nodo(NEWClave, Unidades)
                    End If
                End If
                ' Reached after any tracking path, an unknown tracking type included; after a
                ' successful write Registra_nodo has already cleared TextBox2, and this puts 1
                ' back.
                TextBox2.Text = "1"
                TextBox1.Focus()
            End If
        End If
    End Sub

    Private Sub Label12_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label12.ParentChanged, Label5.ParentChanged

    End Sub
End Class
