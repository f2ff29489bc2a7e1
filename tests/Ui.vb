Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>
''' Drives the program's forms for the tests: every test body runs on one UI thread (the default
''' form instances live there), in a working folder of its own whose My Documents holds the
''' catalogue below; events are raised through the controls, and the windows that open are
''' answered by a timer, in the order of the steps given to Answer. Messages keeps the text of
''' every MessageBox shown.
''' </summary>
Public Module Ui
    Public Const Catalogo As String =
        "<DATAPACKET><ROWDATA>" &
        "<ROW CLAVE_ARTICULO='A1' NOMBRE='Tornillo' SEGUIMIENTO='N' C1='CAJA' U1='12' C2='SUELTO' U2='0' C3='' U3='0' C4='' U4='0' C5='' U5='0'/>" &
        "<ROW CLAVE_ARTICULO='S1' NOMBRE='Taladro' SEGUIMIENTO='S' C1='' U1='0' C2='' U2='0' C3='' U3='0' C4='' U4='0' C5='' U5='0'/>" &
        "<ROW CLAVE_ARTICULO='L1' NOMBRE='Pegamento' SEGUIMIENTO='L' C1='' U1='0' C2='' U2='0' C3='' U3='0' C4='' U4='0' C5='' U5='0'/>" &
        "</ROWDATA></DATAPACKET>"

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Pending As New Queue(Of Action(Of Form))
    Private ReadOnly Unanswered As New List(Of String)
    Private ReadOnly Thrown As New List(Of Exception)
    Private ReadOnly Seen As New HashSet(Of Form)
    Private UiThread As Thread
    Private Posted As Boolean

    ''' <summary>
    ''' Runs body on the UI thread in a new working folder, and fails when it or a step throws,
    ''' when it leaves a window unanswered or takes over 30 s.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      For Each item As Action In Work.GetConsumingEnumerable()
                                          item()
                                      Next
                                  End Sub)
            UiThread.IsBackground = True
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                     AddHandler timer.Tick, AddressOf AnswerTop
                     Try
                         Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
                         Directory.CreateDirectory(Path.Combine(folder, "My Documents"))
                         File.WriteAllText(Path.Combine(folder, "My Documents/ARTICULOS_PROD.XML"), Catalogo)
                         Directory.SetCurrentDirectory(folder)
                         Messages.Clear()
                         Pending.Clear()
                         Unanswered.Clear()
                         Thrown.Clear()
                         Seen.Clear()
                         Posted = False
                         timer.Start()
                         body()
                         Assert.Empty(Unanswered)
                         Assert.Empty(Thrown)
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     End Try
                     timer.Dispose()
                     ' Disposed here, not by Mono's finalizer, which fails on a dialog whose owner is gone.
                     For Each f As Form In Seen
                         f.Dispose()
                     Next
                     done.Set()
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(30)) Then Throw New TimeoutException("The program waits for a person.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Steps that answer, in order, the windows that the next calls open.</summary>
    Public Sub Answer(ByVal ParamArray steps() As Action(Of Form))
        For Each s As Action(Of Form) In steps
            Pending.Enqueue(s)
        Next
    End Sub

    ''' <summary>
    ''' Hands the window on top (a modal one, else the main window) to the next step. A modal
    ''' window still open when the steps have run out is cancelled and kept in Unanswered.
    ''' </summary>
    Private Sub AnswerTop(ByVal sender As Object, ByVal e As EventArgs)
        Dim shown As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
        Dim top As Form = If(shown.LastOrDefault(Function(f) f.Modal), shown.LastOrDefault())
        If top Is Nothing OrElse Posted Then Return
        Seen.Add(top)
        Dim text As FieldInfo = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Messages.Add(text.GetValue(top))
        If Pending.Count > 0 Then
            ' Posted, not run in the tick: Mono fires no tick of a timer whose tick is still running,
            ' so a window that the step opens would go unanswered. What the step throws is kept, as
            ' BeginInvoke would drop it.
            Dim [step] As Action(Of Form) = Pending.Dequeue()
            Posted = True
            top.BeginInvoke(Sub()
                                Posted = False
                                Try
                                    [step](top)
                                Catch ex As Exception
                                    Thrown.Add(ex)
                                End Try
                            End Sub)
        ElseIf top.Modal Then
            Unanswered.Add(If(text Is Nothing, top.Text, text.GetValue(top)))
            top.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>A step that answers a MessageBox, or closes a dialog, with result.</summary>
    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>A step that types text into the named field of a window and presses Enter there.</summary>
    Public Function Enter(ByVal field As String, ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls(field).Text = text
                   Press(f, field, Keys.Enter)
               End Sub
    End Function

    ''' <summary>A step that keeps the Clave column of the not-counted grid, then presses Regresar.</summary>
    Public Function Listed(ByVal claves As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   For Each row As DataRowView In DirectCast(DirectCast(f.Controls("DataGrid1"), DataGrid).DataSource, BindingSource)
                       claves.Add(row("Clave"))
                   Next
                   Click(f, "Button1")
               End Sub
    End Function

    ''' <summary>Raises the named control's KeyDown, so that its Handles wiring runs.</summary>
    Public Sub Press(ByVal form As Form, ByVal control As String, ByVal key As Keys)
        Raise(form.Controls(control), "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>Raises the named control's Click.</summary>
    Public Sub Click(ByVal form As Form, ByVal control As String)
        Raise(form.Controls(control), "OnClick", EventArgs.Empty)
    End Sub

    Private Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

    ''' <summary>RegEntrada shown as the program shows it, with the catalogue prompt answered.</summary>
    Public Function Start(ByVal prompt As DialogResult) As RegEntrada
        Dim main As New RegEntrada()
        Answer(Reply(prompt))
        main.Show()
        Return main
    End Function

    ''' <summary>
    ''' The ENTRADA rows of My Documents/DATA_PROD.XML, each as "CLAVE=UNIDADES", followed by
    ''' SERIE_LOTE and FECHA_CADUCIDAD where they are not empty.
    ''' </summary>
    Public Function Entradas() As List(Of String)
        Dim rows As New List(Of String)
        If Not File.Exists("My Documents/DATA_PROD.XML") Then Return rows
        Dim doc As New XmlDocument()
        doc.Load("My Documents/DATA_PROD.XML")
        For Each e As XmlElement In doc.SelectNodes("/DATA/ENTRADAS/ENTRADA")
            Dim parts() As String = {e.GetAttribute("CLAVE") & "=" & e.GetAttribute("UNIDADES"), e.GetAttribute("SERIE_LOTE"), e.GetAttribute("FECHA_CADUCIDAD")}
            rows.Add(String.Join(" ", parts.Where(Function(p) p <> "")))
        Next
        Return rows
    End Function
End Module
