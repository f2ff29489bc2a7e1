Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Drives the program's forms for the tests: every test body runs on one UI thread (the default
''' form instances live there), in a working folder of its own whose My Documents holds the
''' catalogue below; events are raised through the controls, and modal windows are answered by
''' a timer. Messages keeps the text of every MessageBox shown.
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
    Private ReadOnly Timers As New List(Of Windows.Forms.Timer)
    Private UiThread As Thread

    ''' <summary>Runs body on the UI thread in a new working folder and rethrows what it threw.</summary>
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
                     Try
                         Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
                         Directory.CreateDirectory(Path.Combine(folder, "My Documents"))
                         File.WriteAllText(Path.Combine(folder, "My Documents/ARTICULOS_PROD.XML"), Catalogo)
                         Directory.SetCurrentDirectory(folder)
                         Messages.Clear()
                         body()
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     End Try
                     For Each t As Windows.Forms.Timer In Timers
                         t.Dispose()
                     Next
                     Timers.Clear()
                     done.Set()
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Answers, in order, the modal windows that the next calls open: each step gets the window
    ''' on top. A window left over when the steps have run out is cancelled and its text kept in
    ''' Messages, so that a broken job fails instead of waiting for a person.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray steps() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(steps)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If top Is Nothing Then Return
                                   Dim text As FieldInfo = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   If text IsNot Nothing Then Messages.Add(text.GetValue(top))
                                   If pending.Count > 0 Then
                                       pending.Dequeue()(top)
                                   Else
                                       top.DialogResult = DialogResult.Cancel
                                   End If
                               End Sub
        Timers.Add(timer)
        timer.Start()
    End Sub

    ''' <summary>A step that answers a MessageBox, or closes a dialog, with result.</summary>
    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>A step that types text into the named field of the dialog and presses Enter there.</summary>
    Public Function Enter(ByVal field As String, ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls(field).Text = text
                   Press(f, field, Keys.Enter)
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

    ''' <summary>The ENTRADA rows of My Documents/DATA_PROD.XML, as CLAVE=UNIDADES[/SERIE_LOTE].</summary>
    Public Function Entradas() As List(Of String)
        Dim rows As New List(Of String)
        If Not File.Exists("My Documents/DATA_PROD.XML") Then Return rows
        Dim doc As New XmlDocument()
        doc.Load("My Documents/DATA_PROD.XML")
        For Each e As XmlElement In doc.SelectNodes("/DATA/ENTRADAS/ENTRADA")
            rows.Add(e.GetAttribute("CLAVE") & "=" & e.GetAttribute("UNIDADES") & If(e.GetAttribute("SERIE_LOTE") = "", "", "/" & e.GetAttribute("SERIE_LOTE")))
        Next
        Return rows
    End Function
End Module
