Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program as its Main starts it, on one STA thread kept for the whole test run, and lets
''' a test act on the window, read the messages the device stand-in received and answer dialogs.
''' </summary>
Public Module Running
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private device As DeviceWriter
    Private ReadOnly mainDone As New AutoResetEvent(False)
    Private uiThread As Thread
    Public Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Sub OnUi(ByVal action As Action)
        If uiThread Is Nothing Then
            device = New DeviceWriter
            Console.SetOut(device)
            uiThread = New Thread(Sub()
                                      For Each a As Action In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        work.Add(action)
    End Sub

    ''' <summary>
    ''' Starts the program as a new process would (its shared fields as they start) and waits until
    ''' start-up is done.
    ''' </summary>
    Public Function Start(ParamArray args() As String) As Form1
        Launch(args)
        Return Started()
    End Function

    Public Sub Launch(ParamArray args() As String)
        For Each f As String In {"hUSB", "hIn", "hOut"}
            GetType(Form1).GetField(f, Members).SetValue(Nothing, 0)
        Next
        GetType(Form1).GetField("prueba", Members).SetValue(Nothing, False)
        GetType(Form1).GetField("messagesActive", Members).SetValue(Nothing, True)
        Sent()
        OnUi(Sub()
                 Form1.Main(args)
                 mainDone.Set()
             End Sub)
    End Sub

    Public Function Started() As Form1
        Dim frm As Form1 = WaitFor(Function() Application.OpenForms.OfType(Of Form1).FirstOrDefault())
        WaitFor(Function() CBool(GetField(frm, "initiated")))
        Idle(frm)
        Return frm
    End Function

    ''' <summary>Waits until the window's thread has handled all it had to do.</summary>
    Public Sub Idle(ByVal frm As Form)
        Dim idled As New ManualResetEvent(False)
        Dim handler As EventHandler = Sub(s, e) idled.Set()
        frm.BeginInvoke(Sub() AddHandler Application.Idle, handler)
        idled.WaitOne(30000)
        frm.Invoke(Sub() RemoveHandler Application.Idle, handler)
    End Sub

    Public Function WaitFor(Of T)(ByVal found As Func(Of T)) As T
        Dim deadline As Date = Now.AddSeconds(30)
        Do
            Dim v As T = found()
            If v IsNot Nothing AndAlso Not v.Equals(False) Then Return v
            If Now > deadline Then Throw New TimeoutException("Nothing came in time.")
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>The messages the device received since the last call, one line each.</summary>
    Public Function Sent() As String()
        If device Is Nothing Then Return New String() {}
        SyncLock device
            Dim lines As String() = device.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            device.GetStringBuilder().Clear()
            Return lines
        End SyncLock
    End Function

    ''' <summary>
    ''' Standard output that keeps the stand-in's "device: " lines for Sent and passes the rest on.
    ''' </summary>
    Private Class DeviceWriter
        Inherits StringWriter
        Private ReadOnly original As TextWriter = Console.Out

        Public Overrides Sub WriteLine(ByVal value As String)
            If value Is Nothing OrElse Not value.StartsWith("device: ") Then
                original.WriteLine(value)
                Return
            End If
            SyncLock Me
                GetStringBuilder().Append(value.Substring(8)).Append(vbLf)
            End SyncLock
        End Sub

        Public Overrides Sub Write(ByVal value As Char)
            original.Write(value)
        End Sub

        Public Overrides Sub Write(ByVal value As String)
            original.Write(value)
        End Sub

        Public Overrides Sub Write(ByVal buffer() As Char, ByVal index As Integer, ByVal count As Integer)
            original.Write(buffer, index, count)
        End Sub
    End Class

    ''' <summary>Waits for a message box, answers it and returns its text.</summary>
    Public Function Answer(ByVal result As DialogResult) As String
        Dim box As Form = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible))
        Dim text As String = box.GetType().GetField("msgbox_text", Members).GetValue(box)
        box.Invoke(Sub() box.DialogResult = result)
        WaitFor(Function() Not box.Visible)
        Return text
    End Function

    ''' <summary>Answers the open-file dialog with this file.</summary>
    Public Sub ChooseFile(ByVal file As String)
        Dim dlg As Form = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = "Open" AndAlso f.Visible))
        dlg.BeginInvoke(Sub()
                            dlg.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = file
                            dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                        End Sub)
    End Sub

    ''' <summary>The presets file, beside the program that Main runs in.</summary>
    Public ReadOnly Property Bag As String = Path.Combine(Application.StartupPath, "propbag.xml")

    ''' <summary>The tuning position the window shows.</summary>
    Public Function Tuning(ByVal frm As Form1) As String
        Return frm.Controls("tunNum").Text
    End Function

    Public Function GetField(ByVal frm As Form1, ByVal name As String) As Object
        Return GetType(Form1).GetField(name, Members).GetValue(frm)
    End Function

    ''' <summary>
    ''' Raises a protected On... event method of a control on the UI thread; without wait, returns
    ''' what tells when it has returned.
    ''' </summary>
    Public Function Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs, Optional ByVal wait As Boolean = True) As IAsyncResult
        Dim m As MethodInfo = ctl.GetType().GetMethod(method, Members)
        If wait Then
            ctl.Invoke(Sub() m.Invoke(ctl, {e}))
            Return Nothing
        End If
        Return ctl.BeginInvoke(Sub() m.Invoke(ctl, {e}))
    End Function

    Public Function Click(ByVal frm As Form1, ByVal name As String, Optional ByVal wait As Boolean = True) As IAsyncResult
        Return Raise(frm.Controls(name), "OnClick", EventArgs.Empty, wait)
    End Function

    Public Sub Key(ByVal frm As Form1, ByVal k As Keys)
        Raise(frm, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ''' <summary>Closes the window with its close button and waits until Main has returned.</summary>
    Public Sub CloseWindow(ByVal frm As Form1)
        Click(frm, "btnClose")
        Closed()
    End Sub

    ''' <summary>Waits until Main has returned; fails when it has not in time.</summary>
    Public Sub Closed()
        If Not mainDone.WaitOne(30000) Then Throw New TimeoutException("The program did not end in time.")
    End Sub
End Module
