' Collects a lot number with an expiry date, or a serial number, depending on whether lblLoteSerie
' reads "Lote: " or "Serie: ", and closes once the entry passes validation. The Accept button and
' the Enter key in either input field run nearly the same checks: the number must be present, and
' a lot also needs a date. When the tracking code in eSeguimiento is not "L", the date is blanked.
' Serials are checked for duplicates through ValidaDiscretos, which reloads DATA_PROD.XML into
' DATASET_DATA through CargarDatosProd and looks for a row with the same serial and key.
Partial Public Class fmSeriesLotes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click


        ' The lot number is checked before the date, and focus goes to the first empty field, so
        ' the user fixes one field at a time.
        If lblLoteSerie.Text = "Lote: " Then
            If eLoteSerie.Text = "" Then
                MessageBox.Show("Debe indicar el número de lote. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                eLoteSerie.Focus()
                Exit Sub
            End If
            If dtpFecha.Text = "" Then
                MessageBox.Show("Debe indicar la fecha de caducidad. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                dtpFecha.Focus()
                Exit Sub
            End If
        End If

        If lblLoteSerie.Text = "Serie: " Then
            If eLoteSerie.Text = "" Then
                MessageBox.Show("Debe indicar el número de serie. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                eLoteSerie.Focus()
                Exit Sub
            End If
        End If


        ' Any tracking code other than "L" blanks the date, so a serial or untracked entry leaves
        ' with no expiry date, whether the form then closes or stays open.
        If eSeguimiento.Text <> "L" Then
            dtpFecha.Text = ""
        End If

        ' Only serials are checked against the data file: a duplicate serial keeps the form open,
        ' with the field cleared for another entry.
        If eSeguimiento.Text = "S" AndAlso ValidaDiscretos() = True Then
            eLoteSerie.Text = ""
            eLoteSerie.Focus()
        Else
            Me.Close()
        End If

    End Sub
    Dim tableData As New DataTable
    Friend My_DataSet As New DataSet("ROW")
    ''' <summary>
    ''' Friend, so code elsewhere in the assembly can read the rows loaded by the last
    ''' CargarDatosProd call.
    ''' </summary>
    Friend DATASET_DATA As New DataSet("ENTRADA")
    Dim Serie As String

    Public Sub CargarDatosProd(ByVal strPathDatosProd As String)
        Try
            ' FileMode.Open throws if the file is missing, and the Catch below reports it in a
            ' message box instead of letting it propagate.
            Using F As New System.IO.FileStream(strPathDatosProd, IO.FileMode.Open)
                Dim objXmlReader As New Xml.XmlTextReader(F)
                DATASET_DATA.Clear()
                ' Reset also drops the schema inferred from the previous read, so ReadXml builds
                ' tables only from this file.
                DATASET_DATA.Reset()
                DATASET_DATA.ReadXml(objXmlReader)
                objXmlReader.Close()
            End Using
            tableData.Clear()
            tableData.Constraints.Clear()
            ' If the file has no ENTRADA table, this yields Nothing, and later lookups on it
            ' throw.
            tableData = DATASET_DATA.Tables("ENTRADA")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub fmSeriesLotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        eLoteSerie.Focus()
    End Sub

    ''' <summary>
    ''' Enter in lot mode only moves on to the date; in serial mode it validates and checks for
    ''' duplicates at once, because no date is needed.
    ''' </summary>
    Private Sub eLoteSerie_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles eLoteSerie.KeyDown
        If e.KeyData = Windows.Forms.Keys.Enter Then
            If lblLoteSerie.Text = "Lote: " Then
                dtpFecha.Focus()
            End If

            If lblLoteSerie.Text = "Serie: " Then

                If lblLoteSerie.Text = "Serie: " Then
                    If eLoteSerie.Text = "" Then
                        MessageBox.Show("Debe indicar el número de serie. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        eLoteSerie.Focus()
                        Exit Sub
                    End If
                End If

                If eSeguimiento.Text <> "L" Then
                    dtpFecha.Text = ""
                End If

                ' Unlike the Accept button, the duplicate check here depends on the label, not on
                ' eSeguimiento being "S".
                If lblLoteSerie.Text = "Serie: " Then
                    If ValidaDiscretos() = True Then
                        eLoteSerie.Text = ""
                        eLoteSerie.Focus()
                    Else
                        Me.Close()
                    End If
                Else
                    Me.Close()
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Enter on the date runs the same checks as the Accept button, except that the duplicate check
    ''' depends on the label being "Serie: ".
    ''' </summary>
    Private Sub dtpFecha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpFecha.KeyDown
        If e.KeyData = Windows.Forms.Keys.Enter Then
            If lblLoteSerie.Text = "Lote: " Then
                If eLoteSerie.Text = "" Then
                    MessageBox.Show("Debe indicar el número de lote. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    eLoteSerie.Focus()
                    Exit Sub
                End If
                If dtpFecha.Text = "" Then
                    MessageBox.Show("Debe indicar la fecha de caducidad. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    dtpFecha.Focus()
                    Exit Sub
                End If
            End If

            If lblLoteSerie.Text = "Serie: " Then
                If eLoteSerie.Text = "" Then
                    MessageBox.Show("Debe indicar el número de serie. ", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    eLoteSerie.Focus()
                    Exit Sub
                End If
            End If


            If eSeguimiento.Text <> "L" Then
                dtpFecha.Text = ""
            End If

            If lblLoteSerie.Text = "Serie: " Then

                If ValidaDiscretos() = True Then
                    eLoteSerie.Text = ""
                    eLoteSerie.Focus()
                Else
                    Me.Close()
                End If
            Else
                Me.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Enter moves focus to Accept, so the user confirms with a second keypress.
    ''' </summary>
    Private Sub eDiasGarantia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyData = Windows.Forms.Keys.Enter Then
            btnAceptar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and holds a row whose SERIE_LOTE equals the entered
    ''' text and whose CLAVE equals eClave.Text. The file is reread on every call.
    ''' </summary>
    Public Function ValidaDiscretos() As Boolean
        Dim Clave As String
        Dim Filtro As String
        ' The relative path resolves against the process's current directory; when no file is
        ' found there, the function returns its default of False.
        If System.IO.File.Exists("My Documents/DATA_PROD.XML") = True Then
            Dim dr As DataRow
            ValidaDiscretos = False
            CargarDatosProd("My Documents/DATA_PROD.XML")
            Try
                ' Single quotes are doubled to fit DataTable.Select expression syntax, so an entry
                ' of O'Neil becomes 'O''Neil' in the filter.
                Filtro = "SERIE_LOTE = '" & eLoteSerie.Text.Replace("'", "''") & "' AND CLAVE = '" & eClave.Text.Replace("'", "''") & "'"
                ' Select returns an empty array when nothing matches, so indexing (0) throws
                ' IndexOutOfRangeException; the empty Catch turns that, like a missing table, into
                ' a False result.
                dr = Me.DATASET_DATA.Tables("ENTRADA").Select(Filtro)(0)
                Clave = dr("CLAVE")
                If Clave = eClave.Text Then
                    MessageBox.Show("Esta serie ya se encuentra registrada, indique otra serie.", "Producción", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    ValidaDiscretos = True
                End If
            Catch ex As Exception
            End Try
        End If
    End Function


    Private Sub fmSeriesLotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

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

End Class
