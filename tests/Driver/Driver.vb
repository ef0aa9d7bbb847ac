' Test helper: starts the program at its Sub Main in this process and acts on its dialogs as a
' user would, one step a timer tick. The tests run it as a child process, since the program ends
' with End. Each argument is a step:
'   Control.Property=Value   sets a property of a control of the options dialog
'   type:Control=Text        types Text into a control, key by key
'   leave:Control            moves the focus out of a control
'   spin:Control             presses a spinner's up arrow
'   click:Control            clicks a button of the options dialog
'   save:PATH                answers the save dialog with PATH
'   print                    answers the print dialog with Print
'   pagesetup                answers the page setup dialog: landscape, then OK
'   about                    writes what the About box shows, then clicks its Ok
'   cancel:N                 clicks Cancel on the progress dialog once its bar is at N
'   close:Form               closes the options dialog or the progress dialog
'   show:Control.Property    writes the property's value
' Messages are written as "MESSAGE: text" and answered with OK; the progress bar's value and
' maximum as "PROGRESS: value of maximum" when the progress dialog shows or hides.
Imports System.Reflection
Imports MSExportOffsetTable

Module Driver
    Private ReadOnly Steps As New Queue(Of String)
    Private Ticker As Threading.Timer
    Private Invoker As Control
    Private Busy As Boolean

    ''' <summary>
    ''' Runs the program as its own entry assembly, in a domain of its own, with the steps taken
    ''' there.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim program As AppDomain = AppDomain.CreateDomain("program", Nothing, AppDomain.CurrentDomain.SetupInformation)
        program.SetData("steps", args)
        program.DoCallBack(AddressOf Start)
        program.ExecuteAssembly(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MSExportOffsetTable.exe"))
    End Sub

    Private Sub Start()
        For Each a As String In AppDomain.CurrentDomain.GetData("steps")
            Steps.Enqueue(a)
        Next
        ' A Windows Forms timer slows Mono's Application.DoEvents to a crawl, so a thread's timer
        ' posts each tick to the program's thread instead.
        Invoker = New Control()
        Invoker.CreateControl()
        Ticker = New Threading.Timer(Sub() Invoker.BeginInvoke(New Action(AddressOf Tick)), Nothing, 100, 100)
        ' The bar repaints as it steps, so a step waiting on the run is taken in time.
        AddHandler Forms.ProgressDlg.ProgressBar1.Paint, Sub() Tick()
        AddHandler Forms.ProgressDlg.VisibleChanged, Sub() Console.WriteLine("PROGRESS: " & Forms.ProgressDlg.ProgressBar1.Value & " of " & Forms.ProgressDlg.ProgressBar1.Maximum)
    End Sub

    Private Function Forms() As MSExportOffsetTable.My.MyProject.MyForms
        Return MSExportOffsetTable.My.MyProject.Forms
    End Function

    Private Function Ctl(ByVal Name As String) As Object
        Return GetType(OptionsDlg).GetProperty(Name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Forms.OptionsDlg)
    End Function

    Private Function OpenForm(ByVal Title As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible And f.Text = Title)
    End Function

    Private Function Find(Of T As Control)(ByVal Parent As Control, ByVal Text As String) As T
        For Each c As Control In Parent.Controls
            If TypeOf c Is T And (Text Is Nothing OrElse c.Text = Text) Then Return CType(c, T)
            Dim inner = Find(Of T)(c, Text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Sub Later(ByVal Act As Action)
        Invoker.BeginInvoke(Act)
    End Sub

    Private Sub Tick()
        Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
        If box IsNot Nothing Then
            Console.WriteLine("MESSAGE: " & box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            Dim ok = Find(Of Button)(box, "OK")
            Later(AddressOf ok.PerformClick)
            Return
        End If
        ' A tick that comes while a step waits in a modal loop only answers messages.
        If Steps.Count = 0 Or Busy Then Return
        Busy = True
        Try
            TakeStep()
        Finally
            Busy = False
        End Try
    End Sub

    Private Sub TakeStep()
        Dim s As String = Steps.Peek(), arg As String = s.Substring(s.IndexOf(":") + 1)
        Select Case s.Split(":"c)(0)
            Case "save"
                Dim dlg = OpenForm("Save As")
                If dlg Is Nothing Then Return
                Console.WriteLine("SAVE AS: " & Forms.OptionsDlg.SaveFileDialog1.InitialDirectory & " | " & Forms.OptionsDlg.SaveFileDialog1.FileName)
                Find(Of ComboBox)(dlg, Forms.OptionsDlg.SaveFileDialog1.FileName).Text = arg
                Dim save = Find(Of Button)(dlg, "Save")
                Later(AddressOf save.PerformClick)
            Case "print"
                Dim dlg = OpenForm("Print")
                If dlg Is Nothing Then Return
                Dim print = Find(Of Button)(dlg, "OK")
                Later(AddressOf print.PerformClick)
            Case "pagesetup"
                Dim dlg = OpenForm("Page Setup")
                If dlg Is Nothing Then Return
                Find(Of RadioButton)(dlg, "L&andscape").Checked = True
                Dim ok = Find(Of Button)(dlg, "OK")
                Later(AddressOf ok.PerformClick)
            Case "about"
                Dim about = Forms.frmAbout
                If Not about.Visible Then Return
                Console.WriteLine("ABOUT: " & about.Text & " | " & about.LblVersion.Text & " | " & about.Picture1.Image.Size.ToString())
                Later(AddressOf about.CmdOk.PerformClick)
            Case "click"
                Dim b As Button = Ctl(arg)
                Later(AddressOf b.PerformClick)
            Case "type"
                Dim box2 As TextBox = Ctl(arg.Split("="c)(0))
                box2.Text = ""
                For Each ch In arg.Split("="c)(1)
                    Dim key As New KeyPressEventArgs(ch)
                    GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box2, {key})
                    If Not key.Handled Then box2.AppendText(key.KeyChar)
                Next
            Case "leave"
                GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(arg), {EventArgs.Empty})
            Case "spin"
                CType(Ctl(arg), NumericUpDown).UpButton()
            Case "cancel"
                If Not Forms.ProgressDlg.Visible OrElse Forms.ProgressDlg.ProgressBar1.Value < Val(arg) Then Return
                Forms.ProgressDlg.CancelBtn.PerformClick()
            Case "close"
                Dim f As Form = If(arg = "ProgressDlg", Forms.ProgressDlg, Forms.OptionsDlg)
                If Not f.Visible Then Return
                Later(AddressOf f.Close)
            Case "show"
                Dim value As Object = Nothing
                For Each part In arg.Split("."c)
                    If value Is Nothing Then
                        value = Ctl(part)
                    ElseIf IsNumeric(part) Then
                        value = value(CInt(part))
                    Else
                        value = CallByName(value, part, CallType.Get)
                    End If
                Next
                Console.WriteLine(arg & "=" & CStr(value))
            Case Else
                CallByName(Ctl(s.Split("."c)(0)), s.Split("."c, "="c)(1), CallType.Let, s.Substring(s.IndexOf("=") + 1))
        End Select
        Steps.Dequeue()
    End Sub
End Module
