' Drives a USB preselector from a borderless WinForms panel and can flash new firmware into it
' from an Intel HEX file. Each control change becomes a 9-byte frame whose last byte picks a
' register: 1 for tuning, 2 for band, 3 for the antenna, attenuator and amplifier bits. The frame
' goes out through write, which opens the device, transfers and closes it on every call. The
' shared enUso counter and the bypassPidePaso flag decide which CheckedChanged handlers actually
' send, so code that sets radio buttons must set them first. Per-band memory slots live in oMem
' and persist to propbag.xml through CargaSoap and GuardarSoap, while F4 loads a HEX file into DT1
' through fileOpen and fillRows, and reprogram feeds it to grabaPaquetes in 64-byte windows.
Imports System.Configuration.Install
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel

Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by Main for the "r" argument; while true, Form1_Activated skips selecting standby
    ''' through the band pictures and Form1_Load skips choosing the default step.
    ''' </summary>
    Public isReprogram As Boolean
    Const SW_SHOWNORMAL As Integer = 1
    Const SW_SHOWMINIMIZED As Integer = 2
    Const SW_SHOWMAXIMIZED As Integer = 3
    Const WS_MINIMIZE As Integer = &H20000000

    Private pEP As String
    ''' <summary>
    ''' hIn and hOut hold 1 after a successful open and 0 after cerrar; open treats hOut &gt; 0 as
    ''' already open, and write refuses to send while hOut &lt; 1.
    ''' </summary>
    Shared hUSB, hIn, hOut As Int32
    Shared vpid As String = "vid_6017&pid_2621"
    Shared out_pipe As String = "PIPE00"
    Shared in_pipe() As Char = "PIPE01"
    ''' <summary>
    ''' Test mode: open, read, write and W report success without touching the device. Main sets it
    ''' for the "r" argument and reprogram clears it before flashing.
    ''' </summary>
    Shared prueba As Boolean = False
    Private wrSilent As Boolean
    ''' <summary>
    ''' Gate for messageboxShow; CloseMe, FormClosing and a failed open in Main turn it off, so no
    ''' dialogs pop up during shutdown or after the device was not found.
    ''' </summary>
    Shared messagesActive As Boolean = True
    Private timeOut As Integer
    ''' <summary>
    ''' Re-entrancy counter for the radio handlers: -1 silences them, each CheckedChanged increments
    ''' it, and a handler acts only once it reaches 2, then resets it to 0. Checking a radio button
    ''' unchecks another in its group, and when both raise the same handler that pair of events
    ''' lifts it from 0 to 2.
    ''' </summary>
    Private enUso As Integer
    Private oldStandby As Boolean
    Private initiated As Boolean
    Private path As String
    Private coordMouseOld, coordDif As Point
    Private coordSgnXOld, coordSgnYOld As Integer
    Private ctrBands As PictureBox()
    Private ctrAtten As PictureBox()
    Private ctrMemBand As PictureBox()
    Private ctrStep As PictureBox()
    Const xBands As Integer = -2, yBands As Integer = 280
    Private posBands As Point()
    Const xAtt As Integer = 44, yAtt As Integer = 373
    Private posAtten As Point()

    Const xMemBand As Integer = 30, yMemBand As Integer = 32, yMemBandIni As Integer = 38
    Private posMemBand As Point()
    Const xStep As Integer = 565, yStep As Integer = 34, yStepIni As Integer = 262
    ''' <summary>
    ''' Tuning increment per knob step, 10, 5, 2 or 1 when set from the step buttons; it stays 0
    ''' until Step_click or a memory recall sets it.
    ''' </summary>
    Private stepValue As Integer
    Private posStep As Point()
    ''' <summary>
    ''' 0 after ctrMem_Click arms store mode, so the next slot click saves; -1 means recall mode.
    ''' The Ch_ handlers and Tunning_ValueChanged set it back to -1 once they pass their guards.
    ''' </summary>
    Private memEnCurso As Integer
    ''' <summary>
    ''' Last accepted tuning value, 0 to 255; Tunning_ValueChanged steps from here rather than from
    ''' wherever the bar was dragged.
    ''' </summary>
    Private lastTunning As Integer, sgnLastTun As Integer
    ''' <summary>
    ''' Memory slots indexed (band 1-5, slot 1-5, field 0-14); index 0 of band and slot is not used.
    ''' Field 0 holds the step (below 1 or non-numeric means empty), field 1 the tuning value, 6 to
    ''' 8 the RadioButton6-8 states, 9 to 12 the attenuator radios and 13 to 14 the amplifier
    ''' radios.
    ''' </summary>
    Private oMem(,,) As Object
    Private nKnobImg As Integer
    Private knobPos As Point
    Private pasogetrct As Integer
    Private oldTunningValue As Integer
    Private rctPanel2 As Rectangle
    Private useGotFocus As Boolean
    Private formMinimized As Boolean
    Private nCloseMe As Integer
    Private valAttenuator As Integer
    Private imgBtns() As Image
    Public help1 As Help
    ''' <summary>
    ''' False while a firmware update runs; reprogram uses it to refuse re-entry and WndProc to drop
    ''' the system close command.
    ''' </summary>
    Private puedecerrar As Boolean
    Private DT1 As DataTable
    Private dtenuso As Boolean
    ''' <summary>
    ''' HEX layout flags read by fileOpen and grabaPaquetes: np1012 switches to 4-address pages with
    ''' one address per word, and np1216 changes the fill value under np1012 and the erase and
    ''' row-skip handling in grabaPaquetes.
    ''' </summary>
    Private np1012 As Boolean
    Private np1216 As Boolean
    Private nomPic As String
    Private pConfig As Integer
    Private potReprogramar As Boolean
    Private txt As String
    Private tCodes As String
    Private tCode() As String
    ''' <summary>
    ''' Decimal count parsed by grabaPaquetes for rdwr 12, both to pull fin back by Bulk - 1 and as
    ''' the count byte of the packet header.
    ''' </summary>
    Private Bulk As String
    ''' <summary>
    ''' Set by obtFuncion1 from the database row; grabaPaquetes checks it for "config" or "code".
    ''' </summary>
    Private zona As String
    Private devId As String
    Private extra As String
    Private ds As DataSet
    ''' <summary>
    ''' While true, the guards that ignore clicks and radio changes in standby (RadioButton8
    ''' checked) let them through; StandbyState sets it around its own resets.
    ''' </summary>
    Private bypassPidePaso As Boolean

    Public Sub New()
        ' The designer's radio settings stay inert: nothing is sent before Main opens the device.
        enUso = -1
        InitializeComponent()
        ' ReDim takes upper bounds, so ctrBands holds 6 pictures (5 bands and standby), ctrAtten
        ' and ctrStep hold 4 and ctrMemBand holds 5.
        ReDim ctrBands(5), posBands(5), ctrAtten(3), posAtten(3), ctrMemBand(4), posMemBand(4), ctrStep(3), posStep(3)
        ' oMem(5, 5, 14) gives 6 × 6 × 15 cells, so band and slot can be used 1-based.
        ReDim oMem(5, 5, 14), imgBtns(2)
        For i As Integer = 0 To 5
            ' Band pictures sit 32 pixels apart in a row: i = 5 lands at x = -2 + 160 = 158.
            posBands(i) = New Point(xBands + i * 32, yBands)
            ' Attenuator pictures are 53 pixels apart in a row (i = 3 at x = 203) and step
            ' pictures 34 pixels apart in a column (i = 3 at y = 364).
            If i < 4 Then posAtten(i) = New Point(xAtt + i * 53, yAtt) : posStep(i) = New Point(xStep, yStepIni + i * yStep)
            ' Memory slot pictures stack 32 pixels apart from y = 38, so index 4 sits at y = 166.
            If i < 5 Then posMemBand(i) = New Point(xMemBand, yMemBandIni + i * yMemBand)
        Next
        ds = New DataSet
        puedecerrar = True
        ' Ends with a backslash here; Form1_Load strips it before propbag.xml is appended.
        path = Application.StartupPath & "\"
        ' Form events are wired by hand rather than with Handles, so removing any of these lines
        ' disconnects that event without an error.
        AddHandler Load, AddressOf Form1_Load
        AddHandler Activated, AddressOf Form1_Activated
        AddHandler KeyDown, AddressOf Form1_KeyDown
        AddHandler MouseWheel, AddressOf Form1_MouseWheel
        AddHandler GotFocus, AddressOf Form1_GotFocus
        AddHandler FormClosing, AddressOf Form1_FormClosing
        AddHandler MouseDoubleClick, AddressOf Form1_MouseDoubleClick
    End Sub

    ''' <summary>
    ''' Runs once: nCloseMe makes the later call from FormClosing after btnClose return at once. It
    ''' drops the device to standby, gives it 200 ms, releases the handle and only then saves the
    ''' memory slots.
    ''' </summary>
    Private Sub CloseMe()
        If nCloseMe <> 0 Then Return
        messagesActive = False
        nCloseMe += 1
        StandbyState()
        Thread.Sleep(200)
        cerrar()
        GuardarSoap()
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' rutaExe becomes the executable's folder with a trailing backslash on every activation;
        ' openConn builds the database path from it.
        rutaExe = Application.ExecutablePath
        Dim nPos As Integer = InStrRev(rutaExe, "\")
        rutaExe = Mid(rutaExe, 1, nPos)
        ' The rest runs only on the first activation, since both this method and StandbyState
        ' leave initiated true.
        If initiated Then Return
        activar(False)
        enUso = 2
        If isReprogram = False Then
            ' Clicking the standby picture (index 5) goes through StandbyState, which sends the
            ' all-zero frames to the device.
            bands_Click(ctrBands(5), Nothing)
        End If
        ' When StandbyState has just run, RadioButton8 is checked, so the antenna handler returns
        ' for these assignments and they only set the starting radio states.
        enUso = 2
        RadioButton7.Checked = True
        enUso = 0
        RadioButton7.Checked = False
        RadioButton6.Checked = True
        RadioButton8.Checked = True
        ' Turns on double-buffered user painting and drops the window border for the skinned look.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.UpdateStyles()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' From now on GotFocus restores the borderless style that btnMinimize_Click replaces with
        ' Fixed3D.
        useGotFocus = True
        StandbyState()
        initiated = True
    End Sub

    Shared frm As Form1
    ''' <summary>
    ''' Creates the single form, switches to reprogram and test mode for a first argument of "r" in
    ''' either case, and tries the device before the message loop starts.
    ''' </summary>
    <STAThread()> Public Shared Function Main(ByVal cmdArgs() As String) As Integer
        frm = New Form1
        If cmdArgs.Length > 0 Then
            If LCase(cmdArgs(0)) = "r" Then
                frm.isReprogram = True
                prueba = True
            End If
        End If
        If frm.open() = False Then
            ' Without a device, later failures no longer raise dialogs while the form runs.
            messagesActive = False
        End If
        Application.Run(frm)
    End Function

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If initiated Then Return
        ' Dropping the last split piece removes the trailing backslash: "A\B\" splits into A, B
        ' and an empty piece and rejoins as "A\B".
        Dim tmp1() As String = Split(path, "\")
        ReDim Preserve tmp1(tmp1.Length - 2)
        path = Join(tmp1, "\")

        ' The memory slots are loaded before the pictures that show them are created.
        CargaSoap()

        ' The designer images are kept so the MouseLeave handlers can restore them after a hover
        ' image.
        imgBtns(0) = btnAbout.Image
        imgBtns(1) = btnMinimize.Image
        imgBtns(2) = btnClose.Image

        Me.TransparencyKey = Color.FromArgb(13172478)
        Dim nX As Integer

        ' Each picture is created here and named with its index, so bands_Click matches it by name
        ' and the paint and slot handlers read the index from the last character.
        For nX = 0 To ctrBands.Length - 1
            ctrBands(nX) = New PictureBox
            ctrBands(nX).Size = New System.Drawing.Size(32, 24)
            ctrBands(nX).Name = "ctrBands" & nX.ToString
            ctrBands(nX).BackColor = Color.FromName("Transparent")
            ctrBands(nX).Location = posBands(nX)
            ctrBands(nX).BackgroundImage = ImageBands.Images(0)
            Me.Controls.Add(ctrBands(nX))
            AddHandler ctrBands(nX).Click, AddressOf bands_Click
        Next
        For nX = 0 To ctrAtten.Length - 1
            ctrAtten(nX) = New PictureBox
            ctrAtten(nX).Size = New System.Drawing.Size(53, 47)
            ctrAtten(nX).Name = "ctrAtten" & nX.ToString
            ctrAtten(nX).BackColor = Color.FromArgb(148066)
            ctrAtten(nX).Location = posAtten(nX)
            If nX <> 0 Then
                ctrAtten(nX).BackgroundImage = ImageAtten.Images(0)
            End If
            ctrAtten(nX).BackgroundImage = ImageAtten.Images(1)
            Me.Controls.Add(ctrAtten(nX))
            AddHandler ctrAtten(nX).Click, AddressOf atten_Click
        Next
        ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(0)
        ctrPreAmpl.BackColor = Color.FromName("Transparent")
        ctrAnt1.BackgroundImage = ImageAnt.Images(1)
        ctrAnt1.BackColor = Color.FromName("Transparent")
        ctrAnt2.BackgroundImage = ImageAnt.Images(0)
        ctrAnt2.BackColor = Color.FromName("Transparent")
        For nX = 0 To ctrMemBand.Length - 1
            ctrMemBand(nX) = New PictureBox
            ctrMemBand(nX).Size = New System.Drawing.Size(18, 12)
            ctrMemBand(nX).Name = "ctrMemBand" & nX.ToString
            ctrMemBand(nX).BackColor = Color.FromName("Transparent")
            ctrMemBand(nX).Location = posMemBand(nX)
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
            Me.Controls.Add(ctrMemBand(nX))
            AddHandler ctrMemBand(nX).Click, AddressOf MemBand_click
            AddHandler ctrMemBand(nX).DoubleClick, AddressOf DelBand_DblClick
            AddHandler ctrMemBand(nX).Paint, AddressOf MemBand_Paint
        Next
        For nX = 0 To ctrStep.Length - 1
            ctrStep(nX) = New PictureBox
            ctrStep(nX).Size = New System.Drawing.Size(28, 24)
            ctrStep(nX).Name = "ctrStep" & nX.ToString
            ctrStep(nX).BackColor = Color.FromName("Transparent")
            ctrStep(nX).Location = posStep(nX)
            ctrStep(nX).BackgroundImage = ImageStep.Images(0)
            Me.Controls.Add(ctrStep(nX))
            AddHandler ctrStep(nX).Click, AddressOf Step_click
            AddHandler ctrStep(nX).Paint, AddressOf Step_Paint
        Next
        ' Starts with the x5 step (index 1) unless in reprogram mode.
        If isReprogram = False Then Step_click(ctrStep(1), Nothing)
    End Sub

    ''' <summary>
    ''' Tries up to four times, and each failed attempt shows a message while messagesActive is on.
    ''' Test mode and an already open handle return True at once; after a successful open, hIn and
    ''' hOut are 1 and are what read and write pass to the library.
    ''' </summary>
    Public Function open() As Boolean

        For attempt = 1 To 4
            If hOut > 0 Then Return True
            If prueba Then Return True
            hUSB = dll.openIO()
            If hUSB > 0 Then
                hIn = 1
                hOut = 1
                Return True
            End If
            Form1.messageboxShow("Can't find the device. Is it connected?")
        Next
        Return False
    End Function
    ''' <summary>
    ''' Opens, reads up to b.Length bytes into b starting at b(0), pumps window messages and closes
    ''' again, returning the count read. In test mode b is left as is and its full length is
    ''' reported.
    ''' </summary>
    Private Function read(ByRef b() As Byte) As Integer
        Dim numRead As Int32
        open()
        If prueba = False Then
            numRead = 0
            dll.read(hIn, b(0), b.Length, numRead)
            Application.DoEvents()
        Else
            Return b.Length
        End If
        cerrar()
        Return numRead
    End Function

    ''' <summary>
    ''' Same as read for a caller-supplied buffer start and length, with no test-mode shortcut.
    ''' </summary>
    Private Function readnew(ByRef b As Byte, ByVal length As Integer) As Integer
        Dim numRead As Int32
        open()
        dll.read(hIn, b, length, numRead)
        Application.DoEvents()
        cerrar()
        Return numRead
    End Function
    ''' <summary>
    ''' Sends like write but with wrSilent set, so a short transfer counts as success with no retry
    ''' or dialog.
    ''' </summary>
    Private Function writeSilent(ByVal b() As Byte) As Integer
        wrSilent = True
        Dim write1 As Int32 = write(b)
        wrSilent = False
        Return write1
    End Function
    ''' <summary>
    ''' Returns 0 on success and 1 on failure. Buffers of 256 bytes or less go out one byte per
    ''' library call; longer ones go in 256-byte chunks, e.g. 600 bytes as 256, 256 and 88. A short
    ''' total closes the library, shows a dialog and reopens for another pass, and the fifth failure
    ''' closes the form.
    ''' </summary>
    Private Function write(ByVal b() As Byte) As Integer
        Dim numWritten As Int32
        Dim numWrittenTotal As Int32
        Dim numWrittenByte As Int32
        Dim i As Integer = 0
        Dim leng, ii As Integer
        open()
        Do
            If Me.timeOut = 0 Then
                Me.timeOut = 10000
            End If
            If prueba = False Then
                If hOut < 1 Then
                    Form1.messageboxShow("There is no handle to USB.")
                    Return 1
                End If
                leng = 256
                If b.Length <= leng Then
                    numWrittenTotal = 0
                    For ii = 0 To b.Length - 1
                        dll.write(hOut, b(ii), 1, numWrittenByte)
                        numWrittenTotal += numWrittenByte
                    Next
                Else
                    For ii = 0 To b.Length Step leng
                        If ii + leng <= b.Length Then
                            dll.write(hOut, b(ii), leng, numWritten)
                        Else
                            dll.write(hOut, b(ii), b.Length - ii, numWritten)
                        End If
                        numWrittenTotal += numWritten
                    Next
                End If
                If wrSilent = False And numWrittenTotal <> b.Length Then
                    i += 1
                    dll.close()
                    Form1.messageboxShow("Cannot find USB, verify USB cable is connected.")
                    If i >= 5 Then
                        Me.timeOut = 10000
                        Me.Close()
                        Return 1
                    End If
                    dll.openIO()
                Else
                    Me.timeOut = 10000
                    cerrar()
                    Return 0
                End If
            Else
                Me.timeOut = 10000
                cerrar()
                Return 0
            End If
        Loop
    End Function
    ''' <summary>
    ''' Used by the firmware path: same byte-wise or 256-byte chunking as write, but it returns the
    ''' number of bytes written (the buffer length in test mode), or 0 after reporting a short
    ''' transfer, so callers compare the result with the length.
    ''' </summary>
    Private Function W(ByVal b() As Byte) As Integer
        Dim numWritten As Int32
        Dim numWrittenTotal As Int32
        Dim numWrittenByte As Int32
        open()

        If prueba = False Then
            Dim leng As Integer = 256
            If b.Length <= leng Then
                numWrittenTotal = 0
                For i As Integer = 0 To b.Length - 1
                    dll.write(hOut, b(i), 1, numWrittenByte)
                    numWrittenTotal += numWrittenByte
                Next
                Application.DoEvents()
            Else
                For ii As Integer = 0 To b.Length Step leng
                    If ii + leng <= b.Length Then
                        dll.write(hOut, b(ii), leng, numWritten)
                    Else
                        dll.write(hOut, b(ii), b.Length - ii, numWritten)
                    End If
                    numWrittenTotal += numWritten
                Next
            End If
            If numWrittenTotal <> b.Length Then
                Form1.messageboxShow(numWrittenTotal.ToString + " bytes written from " + b.Length.ToString + " expected.")
                Return 0
            End If
        Else
            numWrittenTotal = b.Length
        End If
        cerrar()
        Return numWrittenTotal
    End Function
    ''' <summary>
    ''' Releases the library handle and zeroes all three handle fields so the next open reconnects;
    ''' errors from close are ignored.
    ''' </summary>
    Private Sub cerrar()
        If hUSB <> 0 Then
            Try
                dll.close()
            Catch ex As Exception
            End Try
            hIn = 0
            hOut = 0
            hUSB = 0
        End If
    End Sub
    ''' <summary>
    ''' Puts all 375 slot cells (5 bands × 5 slots × 15 fields) into a Hashtable keyed
    ''' "band_slot_field", e.g. "2_3_1" for band 2, slot 3, tuning, and serializes it with the SOAP
    ''' formatter over any existing propbag.xml. A failure closes the stream and shows the exception
    ''' text.
    ''' </summary>
    Private Sub GuardarSoap()
        Dim fileStreamOut As System.IO.FileStream = Nothing
        Dim nBanda, nSlot, nField As Integer
        Try
            Dim filename As String
            filename = path & "\propbag.xml"
            fileStreamOut = _
           New System.IO.FileStream(filename, _
           System.IO.FileMode.Create, _
           System.IO.FileAccess.ReadWrite, _
           System.IO.FileShare.ReadWrite)

            'Make the Soap formatter
            Dim soapFormatter As New _
            System.Runtime.Serialization.Formatters.Soap.SoapFormatter

            'Serialize the Hashtable into the file
            Dim h As New Hashtable
            For nBanda = 1 To 5
                For nSlot = 1 To 5
                    For nField = 0 To 14
                        h.Add(nBanda.ToString & "_" & nSlot.ToString & "_" & nField.ToString, oMem(nBanda, nSlot, nField))
                    Next
                Next
            Next
            soapFormatter.Serialize(fileStreamOut, h)

            fileStreamOut.Close()

        Catch e As Exception
            Try
                fileStreamOut.Close()
            Catch ex As Exception
            End Try
            MessageBox.Show(e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads propbag.xml back into oMem and returns the Hashtable, or Nothing when the file is
    ''' missing or cannot be opened. Without a file, fields 0 and 1 of every slot become -1, which
    ''' litBands and MemBand_click treat as empty.
    ''' </summary>
    Private Function CargaSoap() As Hashtable

        Dim fileStreamIn As System.IO.FileStream
        Dim b As Hashtable
        b = Nothing
        Dim filename As String = path & "\propbag.xml"

        'Make the Soap formatter
        Dim soapFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter

        Try
            If System.IO.File.Exists(filename) = False Then
                For nBanda As Integer = 1 To 5
                    For nSlot As Integer = 1 To 5
                        oMem(nBanda, nSlot, 0) = -1
                        oMem(nBanda, nSlot, 1) = -1
                    Next
                Next
                Return Nothing
            Else
                fileStreamIn = New System.IO.FileStream(filename, System.IO.FileMode.Open)
                Try
                    b = soapFormatter.Deserialize(fileStreamIn)
                    For nBanda As Integer = 1 To 5
                        For nSlot As Integer = 1 To 5
                            Dim nField As Integer
                            nField = 0
                            ' Step and tuning are copied unchanged, so a slot emptied with ""
                            ' stays empty after reload.
                            oMem(nBanda, nSlot, nField) = b(nBanda.ToString & "_" & nSlot.ToString & "_" & nField.ToString)
                            nField = 1
                            oMem(nBanda, nSlot, nField) = b(nBanda.ToString & "_" & nSlot.ToString & "_" & nField.ToString)
                            For nField = 6 To 14
                                Try
                                    ' Switch fields become Booleans; a "" left by DelBand_DblClick
                                    ' fails CBool and is stored as False.
                                    oMem(nBanda, nSlot, nField) = CBool(b(nBanda.ToString & "_" & nSlot.ToString & "_" & nField.ToString))
                                Catch ex As Exception
                                    oMem(nBanda, nSlot, nField) = False
                                End Try
                            Next
                        Next
                    Next
                Catch ex As Exception
                End Try
                fileStreamIn.Close()
                Return b
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Shared Sub messageboxShow(ByVal txt As String)
        messageboxShow(txt, True)
    End Sub
    ''' <summary>
    ''' Shows txt with the "Preselector" caption unless messagesActive is off.
    ''' </summary>
    Public Shared Sub messageboxShow(ByVal txt As String, ByVal borrando As Boolean)
        If messagesActive = False Then Exit Sub
        MessageBox.Show(txt, "Preselector")
    End Sub
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        messagesActive = False
        cerrar()
    End Sub
    Private Sub Tunning_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tunning.CursorChanged
    End Sub
    ''' <summary>
    ''' Snaps any bar movement to exactly one step from lastTunning in the direction moved, clamps
    ''' to 0-255 and sends it. Example: lastTunning 100, step 5, bar dragged to 130 gives sign +1
    ''' and so 105. Writing Tunning.Value back raises this event again, which returns because enUso
    ''' is 1.
    ''' </summary>
    Private Sub Tunning_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tunning.ValueChanged
        If enUso <> 0 Then Return
        enUso += 1
        memEnCurso = -1
        Dim newTunning As Integer = Tunning.Value
        Dim sm As Integer = 0
        sm = Math.Sign((Tunning.Value - lastTunning))
        newTunning = lastTunning + (stepValue * sm)
        If newTunning < 0 Then newTunning = 0
        If newTunning > 255 Then newTunning = 255
        Tunning.Value = newTunning
        lastTunning = Tunning.Value
        Me.ScrollTo(0, newTunning)
        enUso = 0
    End Sub
    ''' <summary>
    ''' Sends a tuning frame to register 1: bytes 0-7 carry the bits of 255 - i, least significant
    ''' first. Example: i = 128 gives 127, so b(0) to b(6) are 1 and b(7) is 0. With initiated false
    ''' all eight stay 0, which StandbyState relies on.
    ''' </summary>
    Public Sub ScrollTo(ByVal oldTunnValue As Integer, ByVal i As Integer)
        tunNum.Text = i.ToString
        Dim ii As Integer
        Dim b(8) As Byte
        If initiated = True Then
            For ii = 0 To 7
                If (255 - i) And (2 ^ ii) Then b(ii) = 1
            Next
        End If
        b(8) = 1
        write(b)
        ' Repaints the needle for the new value.
        panel1_getRct()
    End Sub
    ''' <summary>
    ''' Handles the band radios and standby (RadioButton8). The band number is the 12th character of
    ''' the sender's name, so "RadioButton3" gives 3 and sets b(2), while "RadioButton8" takes the
    ''' standby branch.
    ''' </summary>
    Private Sub Ch_Band(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged, RadioButton5.CheckedChanged, RadioButton4.CheckedChanged, RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        If enUso < 0 Then Return
        enUso += 1
        If enUso < 2 Then Return
        memEnCurso = -1

        Dim sender1 As RadioButton
        sender1 = sender
        If Len(sender1.Name) < 12 Then Return
        Dim nBand As Integer = Integer.Parse(Mid(sender1.Name, 12, 1))
        Dim b(8) As Byte
        If nBand <> 8 Then 'Sólo escribe en el bus de no ser standby
            activar(True)
            litBands(nBand)
            b(nBand - 1) = 1
            ' Leaving standby re-centres tuning at 128 and shows the first attenuator picture lit
            ' before the band frame goes out.
            If oldStandby = True Then
                lastTunning = 128
                Tunning.Value = 128
                ScrollTo(0, 128)
                oldStandby = False
                Panel1.Update()
                ctrAtten(0).BackgroundImage = ImageAtten.Images(1)
                ctrAtten(1).BackgroundImage = ImageAtten.Images(0)
                ctrAtten(2).BackgroundImage = ImageAtten.Images(0)
                ctrAtten(3).BackgroundImage = ImageAtten.Images(0)
                valAttenuator = 0
            End If
            ' The band frame to register 2 also sets b(5); for band 3 it reads 0,0,1,0,0,1,0,0,2.
            b(5) = 1
            b(8) = 2
            write(b)
            ' Passing Nothing turns the amplifier off in its picture and radios.
            ctrPreAmpl_Click(Nothing, Nothing)

            ' The register-3 frame then clears the attenuator and amplifier bits and keeps only
            ' the antenna bit from RadioButton7.
            Array.Clear(b, 0, b.Length)
            If RadioButton7.Checked = True Then b(0) = 1 Else b(0) = 0
            ctrAtten(0).BackgroundImage = ImageAtten.Images(1)
            ctrAtten(1).BackgroundImage = ImageAtten.Images(0)
            ctrAtten(2).BackgroundImage = ImageAtten.Images(0)
            ctrAtten(3).BackgroundImage = ImageAtten.Images(0)
            valAttenuator = 0
            b(3) = 0
            b(4) = 0
            b(8) = 3
            write(b)
        Else
            ' Standby: StandbyState sends the zero frames, and litBands(-1) darkens every slot
            ' picture.
            StandbyState()
            litBands(-1)

            ctrAtten(0).BackgroundImage = ImageAtten.Images(1)
            ctrAtten(1).BackgroundImage = ImageAtten.Images(0)
            ctrAtten(2).BackgroundImage = ImageAtten.Images(0)
            ctrAtten(3).BackgroundImage = ImageAtten.Images(0)
        End If
        enUso = 0
    End Sub
    ''' <summary>
    ''' Lights the slot pictures of band nBand whose stored step is 1 or more; empty, "" or -1 slots
    ''' stay dark. For nBand below 1 every slot is dark: 0 takes the dark image in both branches,
    ''' and -1 falls outside the array into the Catch.
    ''' </summary>
    Public Sub litBands(ByVal nBand As Integer)
        Dim nX, n1 As Integer
        For nX = 1 To 5
            Try

                If nBand >= 1 Then
                    n1 = CInt(oMem(nBand, nX, 0))
                    If n1 < 1 Then
                        ctrMemBand(nX - 1).BackgroundImage = ImageMemBand.Images(0)
                    Else
                        ctrMemBand(nX - 1).BackgroundImage = ImageMemBand.Images(1)
                    End If
                Else
                    n1 = CInt(oMem(nBand, nX, 0))
                    If n1 < 1 Then
                        ctrMemBand(nX - 1).BackgroundImage = ImageMemBand.Images(0)
                    Else
                        ctrMemBand(nX - 1).BackgroundImage = ImageMemBand.Images(0)
                    End If
                End If
            Catch ex As Exception
                ctrMemBand(nX - 1).BackgroundImage = ImageMemBand.Images(0)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Puts device and panel into standby. bypassPidePaso lets the guarded handlers run while
    ''' RadioButton8 is checked, and the amplifier, attenuator and antenna displays are reset. enUso
    ''' is left at -1, so the radio handlers stay silent until bands_Click or MemBand_click sets it.
    ''' All-zero frames then go to registers 1, 2 and 3.
    ''' </summary>
    Public Sub StandbyState()
        bypassPidePaso = True
        activar(False)
        ctrPreAmpl_Click(Nothing, Nothing)
        RadioButton9.Checked = True
        atten_Click(ctrAtten(0), Nothing)
        RadioButton8.Checked = True
        Dim b(8) As Byte

        ctrAnt1.BackgroundImage = ImageAnt.Images(1)
        ctrAnt2.BackgroundImage = ImageAnt.Images(0)
        enUso = -1
        RadioButton13.Checked = True
        RadioButton14.Checked = False

        b(8) = 1
        write(b)
        b(8) = 2
        write(b)
        b(8) = 3
        write(b)
        oldStandby = True
        lastTunning = 0
        Tunning.Value = 0
        ' With initiated true, ScrollTo(0, 0) would send 255 - 0 with all eight bits set; clearing
        ' it makes the tuning frame all zero.
        initiated = False
        ScrollTo(0, 0)
        initiated = True
        Panel1.Update()
        RadioButton8.Checked = True
        bypassPidePaso = False
    End Sub

    ''' <summary>
    ''' Sends the antenna and attenuator bits with the amplifier bits in two frames 50 ms apart.
    ''' Switching on sends b(4) first, then b(3) and b(4); switching off sends b(4) alone, then
    ''' neither. enUso is -1 during the writes so nested radio events stay silent.
    ''' </summary>
    Private Sub Ch_Amplifier(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged, RadioButton13.CheckedChanged
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        If enUso < 0 Then Return
        enUso += 1
        If enUso < 2 Then Return
        enUso = -1
        memEnCurso = -1
        Dim b(8) As Byte

        b(0) = 0
        ' The antenna bit is 1 whenever RadioButton6 is unchecked.
        If RadioButton6.Checked = False Then b(0) = 1
        ' The attenuator radios map to two bits: 9 gives none, 10 gives b(1), 11 gives b(2), and
        ' 12 gives both.
        If RadioButton9.Checked = True Then
            b(1) = 0 : b(2) = 0
        ElseIf RadioButton10.Checked = True Then
            b(1) = 1 : b(2) = 0
        ElseIf RadioButton11.Checked = True Then
            b(1) = 0 : b(2) = 1
        ElseIf RadioButton12.Checked = True Then
            b(1) = 1 : b(2) = 1
        End If

        If RadioButton14.Checked = True Then
            b(4) = 1
            b(8) = 3
            write(b)
            Thread.Sleep(50)
            b(4) = 1
            b(3) = 1
            b(8) = 3
            write(b)
        Else
            b(3) = 0
            b(4) = 1
            b(8) = 3
            write(b)
            Thread.Sleep(50)
            b(3) = 0
            b(4) = 0
            b(8) = 3
            write(b)
        End If
        enUso = 0
    End Sub
    ''' <summary>
    ''' The attenuator number comes from the sender's name: "RadioButton9" gives 9, and
    ''' "RadioButton10" gives 1 × 10 + 0 = 10. A frame goes out only while a band 1-5 is selected,
    ''' and valAttenuator is set to 0, 6, 12 or 18 for Ch_Antenna to reuse.
    ''' </summary>
    Private Sub Ch_Attenuator(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged, RadioButton11.CheckedChanged, RadioButton10.CheckedChanged, RadioButton9.CheckedChanged
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        If enUso < 0 Then Return
        enUso += 1
        If enUso < 2 Then Exit Sub

        memEnCurso = -1
        Dim snder As RadioButton = sender
        If Len(snder.Name) < 12 Then Exit Sub
        Dim nAtten As Integer = Integer.Parse(Mid(snder.Name, 12, 1))

        If nAtten <> 9 Then nAtten = nAtten * 10 + Integer.Parse(Mid(snder.Name, 13, 1))
        Dim b(8) As Byte
        If RadioButton7.Checked = True Then b(0) = 1
        valAttenuator = 0
        Select Case True
            Case RadioButton1.Checked, RadioButton2.Checked, RadioButton3.Checked, RadioButton4.Checked, RadioButton5.Checked
                Select Case nAtten
                    Case 9
                        b(1) = 0 : b(2) = 0
                        valAttenuator = 0
                    Case 10
                        b(1) = 1 : b(2) = 0
                        valAttenuator = 6
                    Case 11
                        b(1) = 0 : b(2) = 1
                        valAttenuator = 12
                    Case 12
                        b(1) = 1 : b(2) = 1
                        valAttenuator = 18
                End Select
                ' With the amplifier on, this frame keeps both amplifier bits set.
                If RadioButton14.Checked = True Then b(3) = 1 : b(4) = 1
                b(8) = 3
                write(b)
        End Select
        enUso = 0
    End Sub
    ''' <summary>
    ''' Rebuilds the register-3 frame from the antenna radio, valAttenuator and the amplifier radio,
    ''' so the attenuator setting survives an antenna change. valAttenuator must be 0, 6, 12 or 18;
    ''' any other value shows a message and nothing is sent.
    ''' </summary>
    Private Sub Ch_Antenna(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged, RadioButton6.CheckedChanged
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        If enUso < 0 Then Return
        enUso += 1
        If enUso < 2 Then Return
        memEnCurso = -1

        Dim b(8) As Byte

        Select Case True
            Case RadioButton1.Checked, RadioButton2.Checked, RadioButton3.Checked, RadioButton4.Checked, RadioButton5.Checked
                If RadioButton6.Checked = False Then b(0) = 1 Else b(0) = 0

                Select Case valAttenuator
                    Case 0
                        b(1) = 0 : b(2) = 0
                    Case 6
                        b(1) = 1 : b(2) = 0
                    Case 12
                        b(1) = 0 : b(2) = 1
                    Case 18
                        b(1) = 1 : b(2) = 1
                    Case Else
                        Form1.messageboxShow("Wrong attenuator value.")
                        Return
                End Select
                If RadioButton14.Checked = True Then b(3) = 1 : b(4) = 1
                b(8) = 3
                write(b)
        End Select
        enUso = 0
    End Sub
    ''' <summary>
    ''' Enables or disables the antenna, attenuator, amplifier and tuning groups together; standby
    ''' disables them and choosing a band enables them.
    ''' </summary>
    Public Sub activar(ByVal enabling As Boolean)
        If enabling = False Then
            Antenna.Enabled = False
            Attenuator.Enabled = False
            Amplifier.Enabled = False
            Tunning.Enabled = False
        Else
            Antenna.Enabled = True
            Attenuator.Enabled = True
            Amplifier.Enabled = True
            Tunning.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' A double-click within the 30 × 25 pixel top-left corner of the borderless form closes it.
    ''' </summary>
    Private Sub Form1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim coord As System.Drawing.Point = e.Location
        If coord.X < 30 Then
            If e.Location.Y < 25 Then
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' CloseMe runs before Close so standby and saving happen here; the FormClosing call that
    ''' follows then returns at once.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        CloseMe()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Minimizes through ShowWindow and gives the window a Fixed3D border, which GotFocus removes
    ''' again once useGotFocus is on.
    ''' </summary>
    Private Sub btnMinimize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.Click

        dll.ShowWindow(Me.Handle, SW_SHOWMINIMIZED)
        formMinimized = True
        Me.FormBorderStyle = FormBorderStyle.Fixed3D
    End Sub

    ''' <summary>
    ''' Finds which band picture was clicked by comparing names, lights it and darkens the others,
    ''' then checks the matching band radio and calls Ch_Band directly, or runs StandbyState for
    ''' index 5.
    ''' </summary>
    Private Sub bands_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim snder As PictureBox
        snder = sender
        Dim nBand, i As Integer
        For i = 0 To ctrBands.Length - 1
            If snder.Name = ctrBands(i).Name Then
                nBand = i
            Else
                ctrBands(i).BackgroundImage = Nothing
                ctrBands(i).BackgroundImage = ImageBands.Images(0)
            End If
        Next
        ctrBands(nBand).BackgroundImage = Nothing

        snder.BackgroundImage = ImageBands.Images(1)
        ' A band's radio change stays inert, and the direct Ch_Band call acts once.
        If nBand < 5 Then enUso = -1
        Select Case nBand
            Case 0
                RadioButton1.Checked = True
                enUso = 1 : Ch_Band(RadioButton1, Nothing)
            Case 1
                RadioButton2.Checked = True
                enUso = 1 : Ch_Band(RadioButton2, Nothing)
            Case 2
                RadioButton3.Checked = True
                enUso = 1 : Ch_Band(RadioButton3, Nothing)
            Case 3
                RadioButton4.Checked = True
                enUso = 1 : Ch_Band(RadioButton4, Nothing)
            Case 4
                RadioButton5.Checked = True
                enUso = 1 : Ch_Band(RadioButton5, Nothing)
            Case 5
                StandbyState()
        End Select
    End Sub
    Private Sub atten_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        Select Case True
            Case RadioButton1.Checked, RadioButton2.Checked, RadioButton3.Checked, RadioButton4.Checked, RadioButton5.Checked
        End Select
        atten_click2(sender, e)
    End Sub

    ''' <summary>
    ''' Lights the clicked attenuator picture and checks RadioButton9 to RadioButton12 for index 0
    ''' to 3, which drives Ch_Attenuator. A Nothing sender leaves all pictures dark and clears all
    ''' four radios.
    ''' </summary>
    Public Sub atten_click2(ByVal sender As Object, ByVal e As System.EventArgs)
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        Dim nAtten As Integer = -1
        Dim snder As PictureBox
        Dim i As Integer
        snder = sender
        For i = 0 To ctrAtten.Length - 1
            ctrAtten(i).BackgroundImage = Nothing
            ctrAtten(i).Location = posAtten(i)

            If Not (snder Is Nothing) AndAlso snder.Name = ctrAtten(i).Name Then
                nAtten = i
                ctrAtten(i).BackgroundImage = ImageAtten.Images(1)
            Else
                ctrAtten(i).BackgroundImage = ImageAtten.Images(0)
            End If
        Next
        If nAtten = -1 Then
            RadioButton9.Checked = False
            RadioButton10.Checked = False
            RadioButton11.Checked = False
            RadioButton12.Checked = False
            Exit Sub
        End If
        ctrAtten(nAtten).Location = New Point(posAtten(nAtten).X, posAtten(nAtten).Y)
        snder.BackgroundImage = ImageAtten.Images(1)
        Select Case nAtten
            Case 0
                RadioButton9.Checked = True
            Case 1
                RadioButton10.Checked = True
            Case 2
                RadioButton11.Checked = True
            Case 3
                RadioButton12.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' A Nothing sender forces the amplifier off; a real click toggles it, but only while a band
    ''' 1-5 is selected. The radio change then drives Ch_Amplifier.
    ''' </summary>
    Private Sub ctrPreAmpl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrPreAmpl.Click
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        If sender Is Nothing Then
            ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(0)
            RadioButton13.Checked = True
            RadioButton14.Checked = False
            Return
        End If
        Select Case True
            Case RadioButton1.Checked, RadioButton2.Checked, RadioButton3.Checked, RadioButton4.Checked, RadioButton5.Checked
                If RadioButton13.Checked Then
                    ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(1)
                    RadioButton14.Checked = True
                    RadioButton13.Checked = False
                Else
                    ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(0)
                    RadioButton13.Checked = True
                    RadioButton14.Checked = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Selecting RadioButton6 lets Ch_Antenna send the antenna bit, and chk_antenna then updates
    ''' both pictures.
    ''' </summary>
    Private Sub ctrAnt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrAnt1.Click
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        RadioButton7.Checked = False
        RadioButton6.Checked = True
        chk_antenna()
    End Sub
    Private Sub ctrAnt2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrAnt2.Click
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        RadioButton6.Checked = False
        RadioButton7.Checked = True
        chk_antenna()
    End Sub
    ''' <summary>
    ''' The pictures follow RadioButton6: checked lights antenna 1, otherwise antenna 2 is lit.
    ''' </summary>
    Public Sub chk_antenna()
        If RadioButton6.Checked = True Then
            RadioButton7.Checked = False
            ctrAnt1.BackgroundImage = ImageAnt.Images(1)
            ctrAnt2.BackgroundImage = ImageAnt.Images(0)
        Else
            ctrAnt1.BackgroundImage = ImageAnt.Images(0)
            ctrAnt2.BackgroundImage = ImageAnt.Images(1)
        End If
    End Sub

    ''' <summary>
    ''' Accepts either a step value or a step picture. An Integer sender passes CInt, sets stepValue
    ''' and lights the picture at its index in {10, 5, 2, 1}, so 2 lights index 2; a value outside
    ''' the list sets stepValue but lights none. A PictureBox sender makes CInt throw, and the Catch
    ''' jumps to the name-based path, which takes stepValue from the same list: ctrStep1 gives 5.
    ''' </summary>
    Public Sub Step_click(ByVal sender As Object, ByVal e As System.EventArgs)
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        Dim snder As PictureBox
        Dim i As Integer
        Dim nStep As Integer = -1

        Dim stepValues() As Integer = {10, 5, 2, 1}
        Dim givenStep As Integer
        Try
            givenStep = CInt(sender)
            stepValue = givenStep

            nStep = Array.IndexOf(stepValues, givenStep)
            For i = 0 To ctrStep.Length - 1
                If nStep = i Then
                    ctrStep(i).BackgroundImage = ImageStep.Images(1)
                Else
                    ctrStep(i).BackgroundImage = ImageStep.Images(0)
                End If
            Next
        Catch ex As Exception
            nStep = -1
            GoTo porPictureBox
        End Try
        Return
porPictureBox:
        snder = sender
        For i = 0 To ctrStep.Length - 1
            If Not (snder Is Nothing) AndAlso snder.Name = ctrStep(i).Name Then
                ctrStep(i).BackgroundImage = ImageStep.Images(1)
                stepValue = stepValues(i)
            Else
                ctrStep(i).BackgroundImage = ImageStep.Images(0)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws the needle at 60 plus Tunning.Value × pixelwidth / 256, then the scale over it.
    ''' Example: a 346-pixel panel gives pixelwidth 256, so value 128 puts the needle at x = 188.
    ''' Drawing errors are swallowed.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Try
            Dim pixelwidth As Integer = Panel1.Width - 60 - xMemBand

            Dim posNeedle As Single = 0
            posNeedle = CSng((Tunning.Value * pixelwidth) / 256)
            e.Graphics.DrawImage(My.Resources.Resources.Aguja, 60 + posNeedle, 0)
            e.Graphics.DrawImage(My.Resources.Resources.Scale2b, New Point(0, 0))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Arms store mode (memEnCurso 0) so the next slot click saves the current settings, plays a
    ''' sweep over the slot pictures and relights those of the current band. Any later control
    ''' change cancels store mode.
    ''' </summary>
    Private Sub ctrMem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrMem.Click
        If RadioButton8.Checked = True AndAlso bypassPidePaso = False Then Return
        memEnCurso = 0
        Dim nn, nBand As Integer

        For nn = 1 To 1
            For nX As Integer = 0 To ctrMemBand.Length - 1
                ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(1)
                ctrMemBand(nX).Refresh()
                Thread.Sleep(20)
            Next
            For nX As Integer = 0 To ctrMemBand.Length - 1
                ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
                ctrMemBand(nX).Refresh()
                Thread.Sleep(20)
            Next
            For nX As Integer = ctrMemBand.Length - 1 To 0 Step -1
                ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(1)
                ctrMemBand(nX).Refresh()
                Thread.Sleep(20)
            Next
            For nX As Integer = 0 To ctrMemBand.Length - 1
                ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
                ctrMemBand(nX).Refresh()
                Thread.Sleep(20)
            Next
        Next
        If RadioButton1.Checked Then
            nBand = 1
        ElseIf RadioButton2.Checked Then
            nBand = 2
        ElseIf RadioButton3.Checked Then
            nBand = 3
        ElseIf RadioButton4.Checked Then
            nBand = 4
        ElseIf RadioButton5.Checked Then
            nBand = 5
        Else
            Exit Sub
        End If
        litBands(nBand)
    End Sub
    ''' <summary>
    ''' Labels each step picture "x10", "x5", "x2" or "x1" from the digit at the end of its name;
    ''' the two-digit label starts 3 pixels further left.
    ''' </summary>
    Private Sub Step_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim cP As PictureBox
        cP = sender
        Dim cC As Integer = Integer.Parse(Strings.Right(cP.Name, 1))
        Dim aFont As New Font("Arial", 10, FontStyle.Bold)
        Dim stepValues() As Integer = {10, 5, 2, 1}
        If cC = 0 Then
            e.Graphics.DrawString("x" & stepValues(cC).ToString, aFont, Brushes.White, New Point(2, 7))
        Else
            e.Graphics.DrawString("x" & stepValues(cC).ToString, aFont, Brushes.White, New Point(5, 7))
        End If
        aFont.Dispose()
    End Sub
    ''' <summary>
    ''' Numbers the slots 1 to 5 from the index at the end of each name.
    ''' </summary>
    Private Sub MemBand_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim cP As PictureBox
        cP = sender
        Dim cC As Integer = 1 + Integer.Parse(Strings.Right(cP.Name, 1))
        Dim aFont As New Font("Arial", 10, FontStyle.Bold)
        e.Graphics.DrawString(cC.ToString, aFont, Brushes.White, New Point(3, -2))
        aFont.Dispose()
    End Sub
    ''' <summary>
    ''' In recall mode it reloads propbag.xml and, if the slot's step is 1 or more, restores the
    ''' antenna, standby, amplifier and attenuator radios, step and tuning, sends them and blinks
    ''' the slot. In store mode it saves those settings into the slot and the file and returns to
    ''' recall mode. The slot number is the name's last digit plus 1.
    ''' </summary>
    Public Sub MemBand_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nBand As Integer
        Dim cP As PictureBox
        cP = sender
        Dim nX As Integer = Integer.Parse(Strings.Right(cP.Name, 1))
        Dim no As Integer = nX + 1


        If RadioButton1.Checked Then
            nBand = 1
        ElseIf RadioButton2.Checked Then
            nBand = 2
        ElseIf RadioButton3.Checked Then
            nBand = 3
        ElseIf RadioButton4.Checked Then
            nBand = 4
        ElseIf RadioButton5.Checked Then
            nBand = 5
        End If
        If memEnCurso = -1 Then
            CargaSoap()
            Dim n1 As Integer
            Try
                n1 = oMem(nBand, no, 0)
                ' Empty slots ("" fails the conversion, and -1 is below 1) are only redrawn dark.
                If n1 < 1 Then GoTo sinnada
            Catch ex As Exception
                GoTo sinnada
            End Try

            RadioButton6.Checked = oMem(nBand, no, 6)
            RadioButton7.Checked = oMem(nBand, no, 7)
            RadioButton8.Checked = oMem(nBand, no, 8)

            RadioButton13.Checked = oMem(nBand, no, 13)
            RadioButton14.Checked = oMem(nBand, no, 14)

            chk_antenna()
            If CBool(oMem(nBand, no, 9)) Then
                atten_Click(ctrAtten(0), Nothing)
            ElseIf CBool(oMem(nBand, no, 10)) Then
                atten_Click(ctrAtten(1), Nothing)
            ElseIf CBool(oMem(nBand, no, 11)) Then
                atten_Click(ctrAtten(2), Nothing)
            ElseIf CBool(oMem(nBand, no, 12)) Then
                atten_Click(ctrAtten(3), Nothing)
            End If
            ' Setting enUso to 1 makes the direct Ch_Amplifier call reach 2 and send the restored
            ' antenna, attenuator and amplifier bits.
            enUso = 1
            Ch_Amplifier(Nothing, Nothing)
            If RadioButton13.Checked Then
                ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(0)
            Else
                ctrPreAmpl.BackgroundImage = ImagePreAmpl.Images(1)
            End If
            ' lastTunning is set before Tunning.Value, so if the tuning handler runs, the
            ' difference is 0 and it keeps the stored value instead of stepping.
            lastTunning = CInt(oMem(nBand, no, 1))
            Tunning.Value = CInt(oMem(nBand, no, 1))
            ' The stored step goes to Step_click as an Integer, so it takes the value path.
            stepValue = n1
            Step_click(n1, Nothing)
            ScrollTo(0, lastTunning)
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(1)
            ctrMemBand(nX).Refresh()
            Panel1.Update()
            ctrMemBand(nX).Refresh()
            Thread.Sleep(300)
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
            ctrMemBand(nX).Refresh()
            Thread.Sleep(300)
            GoTo finMem
sinnada:
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
            ctrMemBand(nX).Refresh()
            Panel1.Update()
        Else
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(1)
            Thread.Sleep(200)
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
            Thread.Sleep(200)
            ctrMemBand(nX).Refresh()
            ' Store mode: field 0 gets the current step, which also marks the slot as used.
            oMem(nBand, no, 0) = stepValue
            oMem(nBand, no, 1) = lastTunning

            oMem(nBand, no, 6) = RadioButton6.Checked
            oMem(nBand, no, 7) = RadioButton7.Checked
            oMem(nBand, no, 8) = RadioButton8.Checked

            oMem(nBand, no, 9) = RadioButton9.Checked
            oMem(nBand, no, 10) = RadioButton10.Checked
            oMem(nBand, no, 11) = RadioButton11.Checked
            oMem(nBand, no, 12) = RadioButton12.Checked

            oMem(nBand, no, 13) = RadioButton13.Checked
            oMem(nBand, no, 14) = RadioButton14.Checked
            GuardarSoap()
            Thread.Sleep(200)
            ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
            Thread.Sleep(200)
            memEnCurso = -1
        End If
finMem:
        litBands(nBand)

    End Sub
    ''' <summary>
    ''' Clears one slot of the current band by writing "" to every used field; CInt and CBool reject
    ''' that, so the slot reads as empty, and the change is saved at once.
    ''' </summary>
    Public Sub DelBand_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nBand As Integer
        Dim cP As PictureBox
        cP = sender
        Dim nX As Integer = Integer.Parse(Strings.Right(cP.Name, 1))
        Dim no As Integer = nX + 1

        If RadioButton1.Checked Then
            nBand = 1
        ElseIf RadioButton2.Checked Then
            nBand = 2
        ElseIf RadioButton3.Checked Then
            nBand = 3
        ElseIf RadioButton4.Checked Then
            nBand = 4
        ElseIf RadioButton5.Checked Then
            nBand = 5
        Else
            Exit Sub
        End If

        oMem(nBand, no, 0) = ""
        oMem(nBand, no, 1) = ""

        oMem(nBand, no, 6) = ""
        oMem(nBand, no, 7) = ""
        oMem(nBand, no, 8) = ""

        oMem(nBand, no, 9) = ""
        oMem(nBand, no, 10) = ""
        oMem(nBand, no, 11) = ""
        oMem(nBand, no, 12) = ""

        oMem(nBand, no, 13) = ""
        oMem(nBand, no, 14) = ""
        GuardarSoap()
        Thread.Sleep(200)
        ctrMemBand(nX).BackgroundImage = ImageMemBand.Images(0)
        Thread.Sleep(200)
        memEnCurso = -1
        litBands(nBand)
    End Sub

    ''' <summary>
    ''' Wraps the knob frame index into the image list: with 8 images, 8 becomes 0 and -1 becomes 7.
    ''' </summary>
    Private Sub ctrKnob_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ctrKnob.Paint
        If nKnobImg >= ImageKnob.Images.Count Then
            nKnobImg = 0
        Else
            If nKnobImg < 0 Then nKnobImg = ImageKnob.Images.Count - 1
        End If

        e.Graphics.DrawImage(ImageKnob.Images(nKnobImg), New Point(0, 0))
    End Sub

    ''' <summary>
    ''' The arrow keys turn the knob one step. F4 asks for a HEX file; OpenDialog_FileOk loads it
    ''' before ShowDialog returns, so DT1 is ready when reprogram runs.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Right Then
            moveKnob(1)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Left Then
            Me.moveKnob(-1)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F4 Then
            OpenDialog.Filter = "Intel Hex files (*.hex)|*.hex|All files (*.*)|*.*"
            OpenDialog.FilterIndex = 1
            Dim dg As DialogResult = OpenDialog.ShowDialog
            If dg = System.Windows.Forms.DialogResult.OK OrElse dg = System.Windows.Forms.DialogResult.Yes Then
                reprogram()
            End If

        End If
    End Sub
    Public Function grabaPaquetes(ByVal ini As String, ByVal fin As String, ByVal esEEPROM As Boolean, ByVal rdwr As Integer, ByVal datos As String) As Boolean
        Return grabaPaquetes(ini, fin, esEEPROM, rdwr, datos, False)
    End Function
    ''' <summary>
    ''' Builds a byte buffer b2 from the loaded HEX table or from datos. In reprogram mode it
    ''' streams b2 to the device in 64-byte windows, with a handshake and a read-back check for each
    ''' window. Returns True on completion and False on any failure; exceptions also give False, and
    ''' the progress window is always closed.
    ''' </summary>
    Public Function grabaPaquetes(ByVal ini As String, ByVal fin As String, ByVal esEEPROM As Boolean, ByVal rdwr As Integer, ByVal datos As String, ByVal REPROGRAMAR As Boolean) As Boolean

        Dim fr As New progress
        fr.Show()

        Dim b2(200000) As Byte
        Dim b() As Byte
        Dim i2 As Integer
        Dim dirLimite, dirFinal, finOriginal, lastDir As Integer
        Try
            Dim j, tmp2, i, a, c As Integer
            Dim tmp As String

            Dim contenido, numbytes, numBytes1, totalBytes, posByte1 As Integer

            Dim apun, aant, mindir1, ultimaDir As Integer


            ' With no loaded table and no datos there is nothing to send for rdwr below 100.
            If rdwr < 100 And ds.Tables.Count = 0 And datos = "" Then
                MessageBox.Show("There is no opened hex file.")
                Return False
            End If

            ' c is the inclusive byte count: ini "10" and fin "1F" give 16.
            c = Integer.Parse(fin, Globalization.NumberStyles.HexNumber) - Integer.Parse(ini, Globalization.NumberStyles.HexNumber) + 1

            If rdwr >= 100 And rdwr <= 101 Then
                tmp2 = (Integer.Parse(ini, Globalization.NumberStyles.HexNumber))
                c = 0
            End If


            c = Integer.Parse(fin, Globalization.NumberStyles.HexNumber) - Integer.Parse(ini, Globalization.NumberStyles.HexNumber) + 1

            numbytes = Integer.Parse(ini, Globalization.NumberStyles.HexNumber)
            tmp2 = (Integer.Parse(fin, Globalization.NumberStyles.HexNumber))


            ' ini and fin become 6-digit hex strings; "0003400" keeps its last six digits,
            ' "003400".
            tmp = "000000" & ini
            tmp = tmp.Substring(tmp.Length - 6, 6)
            ini = tmp
            tmp = "000000" & fin


            ' fin is pulled back by 7, or by Bulk - 1 for rdwr 12; in reprogram mode ini and fin
            ' are overwritten at Aqui anyway.
            If rdwr = 0 Or rdwr = 10 Or rdwr = 11 Then
                tmp = "000000" & Hex(Integer.Parse(fin, Globalization.NumberStyles.HexNumber) - 7)
            ElseIf rdwr = 12 Then

                tmp = "000000" & Hex(Integer.Parse(fin, Globalization.NumberStyles.HexNumber) - (Integer.Parse(Bulk) - 1))
            End If

            tmp = tmp.Substring(tmp.Length - 6, 6)
            fin = tmp
            If rdwr = 100 Or rdwr = 101 Then


            End If

            a = 0
            ' Byte 0 is a command header; reprogram mode restarts a at 0 at Aqui and overwrites
            ' it.
            b2(a) = 3 : a = a + 1
            If REPROGRAMAR = False Then
                b = Nothing
                If b Is Nothing Then
                    messageboxShow("rdwr=" & rdwr.ToString & " " & ini & " " & fin)
                    Throw New Exception("Error in command length.")
                End If
                If b.Length < 256 Then
                    b2(a) = CByte(b.Length) : a = a + 1
                    b2(a) = 1 : a = a + 1
                Else
                    b2(a) = CByte(b.Length - 256) : a = a + 1
                    b2(a) = 2 : a = a + 1
                End If

            Else
                ' Reprogram setup: dirFinal and finOriginal start as the requested end, and
                ' ultimaDir is the address of the last table row. dirLimite is where read-back
                ' mismatches are accepted: 15 past the last row, or the third-last row when the
                ' last row is at 300008 hex.
                dirFinal = tmp2
                finOriginal = tmp2
                ultimaDir = ds.Tables(0).Rows.Count
                ultimaDir = Integer.Parse(ds.Tables(0).Rows(ultimaDir - 1)(0), Globalization.NumberStyles.HexNumber)

                dirLimite = ultimaDir + 15
                If Hex(ultimaDir) = "300008" Then
                    Try
                        dirLimite = (Integer.Parse(ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 3)(0), Globalization.NumberStyles.HexNumber))

                    Catch ex As Exception
                    End Try
                End If
                ' If the file ends before the requested end, the windows stop 8 bytes past the
                ' last row.
                If ultimaDir < dirFinal Then dirFinal = ultimaDir + 8
                ' Each window covers 64 addresses, from numbytes to tmp2 = numbytes + 63.
                tmp2 = numbytes + 63
                j = 0
' Start of each 64-byte window; ini and fin are its bounds in 6-digit hex, e.g. 003400 and 00343F
' for the first one.
Aqui:
                a = 0
                c = 64
                ini = Strings.Right("000000" & Hex(numbytes), 6)
                fin = Strings.Right("000000" & Hex(tmp2), 6)
            End If


CalculaB1:


            ' Outside reprogram mode the packet header carries the 3-byte start and end addresses
            ' and a count byte chosen by rdwr.
            If REPROGRAMAR = False Then

                b2(a) = CByte(Integer.Parse(Mid(ini, 1, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1
                b2(a) = CByte(Integer.Parse(Mid(ini, 3, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1
                b2(a) = CByte(Integer.Parse(Mid(ini, 5, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1

                b2(a) = CByte(Integer.Parse(Mid(fin, 1, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1
                b2(a) = CByte(Integer.Parse(Mid(fin, 3, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1
                b2(a) = CByte(Integer.Parse(Mid(fin, 5, 2), Globalization.NumberStyles.HexNumber)) : a = a + 1
            End If

            If REPROGRAMAR = False Then
                If rdwr = 0 Or rdwr = 10 Or rdwr = 11 Then
                    b2(a) = 8 : a = a + 1
                ElseIf rdwr = 3 Then
                    b2(a) = 1 : a = a + 1
                ElseIf rdwr = 10 Then
                    b2(a) = 8 : a = a + 1
                ElseIf rdwr = 12 Then
                    b2(a) = CByte(Integer.Parse(Bulk)) : a = a + 1

                Else
                    b2(a) = 1 : a = a + 1
                End If

                For i2 = 0 To b.Length - 1
                    b2(a) = b(i2) : a = a + 1
                Next

                If rdwr >= 100 And rdwr <= 101 Then
                    c = 0
                    GoTo algoraro

                End If
                ' Without datos, the table must have a row within 1 of the start address.
                ' Otherwise config zones restart at the last row, np1216 non-code zones get an
                ' erase frame per address, and the other cases end without sending.
                If datos = "" Then


                    For i2 = 0 To ds.Tables(0).Rows.Count - 1
                        If Math.Abs(Integer.Parse(ds.Tables(0).Rows(i2)(0), Globalization.NumberStyles.HexNumber) - numbytes) < 2 Then
                            GoTo siguefor
                        End If
                    Next
                    If np1012 = True AndAlso InStr(LCase(zona), "config") Then
                        i2 = ds.Tables(0).Rows.Count - 1
                    ElseIf np1216 = True AndAlso InStr(LCase(zona), "code") = 0 Then
                        Dim voyaBorrar(2) As Byte
                        voyaBorrar(0) = 4 : voyaBorrar(1) = 0 : voyaBorrar(2) = 6
                        Dim bor As Byte() = voyaBorrar
                        For dirBorra As Integer = numbytes To tmp2
                            ' write returns 1 on failure, so a failed erase frame ends with False.
                            If Me.write(bor) Then
                                Return False
                            End If
                        Next
                        Return True
                    ElseIf np1216 = True Then
                        GoTo siguefor
                    Else
                        Return True
                    End If
                End If
            End If

SigueFor:

            ' j resumes at the row where the previous window stopped, so later windows do not
            ' rescan the table from the top.
            j = i2
            i = numbytes - 8
            If np1012 Then i = numbytes - 4
            If datos = "" Then

                For i2 = j To ds.Tables(0).Rows.Count - 1

                    apun = Integer.Parse(ds.Tables(0).Rows(i2)(0), Globalization.NumberStyles.HexNumber)
                    ' With np1216, a row at address 8198 is skipped unless it is the last row.
                    If np1216 = True Then
                        If apun = 8198 AndAlso i2 < ds.Tables(0).Rows.Count - 1 Then

Boraelsiguiente1:
                            GoTo NoActualiza2
                        End If
                    End If
                    ' mindir1 is the next 8-aligned address above apun, or the next 4-aligned one
                    ' with np1012: 003400 hex gives 003408, so only that row's own bytes are
                    ' taken.
                    mindir1 = CInt(System.Math.Floor((apun + 8) / 8) * 8)
                    contenido = 8
                    If np1012 Then
                        mindir1 = CInt(System.Math.Floor((apun + 4) / 4) * 4)
                        contenido = 4
                    End If
                    aant = apun

SigueFori:
                    Do While i < apun And i <= tmp2 And i < mindir1 And i >= numbytes And aant <= tmp2

                    Loop
                    Dim Salta As Integer = 0
                    For numBytes1 = 1 To 4
                        aant = apun + Salta

                        If aant >= numbytes And aant <= tmp2 And aant < mindir1 Then

                            ' Each 4-hex word goes in low byte first: for word k, "1234" puts 34
                            ' hex at apun + 2k and 12 hex at apun + 2k + 1.
                            b2(a) = CByte(Integer.Parse(Mid(ds.Tables(0).Rows(i2)(numBytes1), 3, 2), Globalization.NumberStyles.HexNumber))
                            If REPROGRAMAR = False AndAlso np1012 Then

                            Else
borro1:
                                Salta = Salta + 1
                            End If


                            lastDir = aant
                            a = a + 1
                        Else

                            ' The first address past the window ends it; the next window continues
                            ' from this row.
                            If aant > tmp2 Then

                                If REPROGRAMAR = False OrElse aant <= dirFinal Then
                                    GoTo algoraro
                                End If
                                dirFinal = tmp2
                                GoTo algoraro
                            End If
                            Salta = Salta + 1
                            GoTo NoActualizo
                        End If

                        aant = (apun + Salta)

                        ' rdwr 3 doubles every byte.
                        If rdwr = 3 Then b2(a) = b2(a - 1) : a = a + 1


                        If aant >= numbytes And aant <= tmp2 And aant < mindir1 Then

                            b2(a) = CByte(Integer.Parse(Mid(ds.Tables(0).Rows(i2)(numBytes1), 1, 2), Globalization.NumberStyles.HexNumber))
                            If REPROGRAMAR = False AndAlso np1012 Then

                            Else
borro2:
                            End If


                            lastDir = aant


                            a = a + 1


                            Salta = Salta + 1
                        Else

                            If aant > tmp2 Then

                                If REPROGRAMAR = False OrElse aant <= dirFinal Then
                                    GoTo algoraro
                                End If
                                dirFinal = tmp2
                                GoTo algoraro
                            End If
                            ' Addresses outside the window but not past its end are padded with
                            ' 255.
                            b2(a) = 255 : a = a + 1
                        End If

                        If rdwr = 3 Then b2(a) = b2(a - 1) : a = a + 1

NoActualizo:
                    Next

                    i = apun + Salta

                    Threading.Thread.Sleep(0)
NoActualiza2:

                Next
            Else
                ' datos holds space-separated hex bytes and its last token is dropped, so "0A 0B "
                ' yields two bytes and c = 2.
                Dim tmpData() As String = Split(datos, " ")
                c = tmpData.Length - 1

                For j = 0 To tmpData.Length - 2
                    Try
                        b2(a) = CByte(Integer.Parse(tmpData(j), Globalization.NumberStyles.HexNumber)) : a = a + 1
                    Catch ex As Exception
                        Form1.messageboxShow("Error in data: " & datos)
                    End Try
                    If rdwr = 3 Then b2(a) = b2(a - 1) : a = a + 1
                Next
                ' rdwr 20 halves the count.
                If rdwr = 20 Then c = CInt(c / 2)
            End If
algoraro:

            If REPROGRAMAR = False Then
                ' Outside reprogram mode the total adds the 10 header bytes and the command
                ' length; in reprogram mode it is the 64-byte window.
                totalBytes = c + 10 + b.Length
                If rdwr = 3 Then totalBytes = totalBytes + c
                If rdwr = 20 Then totalBytes = totalBytes + c
            Else
                totalBytes = c
            End If

            posByte1 = lastDir + 1
            ' Pads the window with 255: a window holding 40 data bytes gets 24 more.
            Do While a < totalBytes
                b2(a) = 255 : a = a + 1
                posByte1 = posByte1 + 1
            Loop
            If a <> totalBytes Then
                Form1.messageboxShow("Error in writing length.")
            End If
            ' b2 is trimmed to exactly the bytes built.
            ReDim Preserve b2(a - 1)

            If REPROGRAMAR = False Then
                If prueba = False Then

                Else

                End If
                Return True
            Else
                If prueba = False Then

                    Dim nd1 As Integer
                    Dim nd0, nd2 As Integer
                    Dim str1, str2 As String
                    Dim temp1 As Integer

                    ' The window start splits into three address bytes: "003440" gives nd2 0, nd1
                    ' 34 hex and nd0 40 hex.
                    nd2 = Integer.Parse(Mid(ini, Len(ini) - 5, 2), Globalization.NumberStyles.HexNumber)
                    nd1 = Integer.Parse(Mid(ini, Len(ini) - 3, 2), Globalization.NumberStyles.HexNumber)
                    nd0 = Integer.Parse(Mid(ini, Len(ini) - 1, 2), Globalization.NumberStyles.HexNumber)
                    If nd0 > 255 Then
                        nd0 = 255
                        Stop
                    End If
                    If nd1 < 32 Then
                    End If

                    ' Progress scale: 100 divided by the 63-address span of the window.
                    Dim percnt0 As Double = 100 / (tmp2 - numbytes)
plAgain:
                    str1 = Hex(nd1)
                    If Len(str1) < 2 Then str1 = "0" & str1

                    str2 = Hex(nd0)
                    If Len(str2) < 2 Then str2 = "0" & str2

                    If Len(str2) < 2 Then str2 = "0" & str2
                    fr.Text = "Updating...   address: " & str1 & str2
                    ' Step 0 selects the page, sends the 4-byte address command, expects 1B hex
                    ' back, then sends 17 hex and mode byte 8. Step 1 sends mode 9 and the whole
                    ' of b2. Later steps send mode 7 and read back two bytes, which are compared
                    ' with b2(nd3 - 2) and b2(nd3 - 1). nd3 is also bumped inside the loop, so it
                    ' runs 2, 4, …, 64 for a 64-byte window: 32 checked pairs.
                    For nd3 = 0 To b2.Length
                        Dim setPage() As Byte = {&H0, &H1, &H2, &H3, &H4, &H5, &H6, &H7, 4}
                        If W(setPage) = 0 Then Throw New Exception("Error when trying to access reprog.")

                        Dim cmd(3) As Byte
                        cmd(0) = 4 : cmd(1) = CByte(nd2) : cmd(2) = CByte(nd1) : cmd(3) = CByte(nd0)

                        If W(cmd) = 0 Then Throw New Exception("Error while updating. Parameter 1")
                        Dim n As Integer

                        Dim r(0) As Byte
                        r(0) = 0
                        n = read(r)

                        fr.ProgressBar1.Value = CInt((((nd2 * 65536) + (nd1 * 256)) + nd0 - numbytes) * percnt0)

                        If r(0) <> &H1B Then
                            messageboxShow("nv=" & n.ToString & "nv1=" & nd3.ToString & " vw0=" & r(0).ToString)
                            Throw New Exception("Error on parameter 2 while updating.")
                        End If
                        Dim b17() As Byte = {&H17}
                        n = W(b17)
                        If n <> b17.Length Then Throw New Exception(String.Format("Error while updating. Parameter 1, length={0}", n))
                        Dim b3(0) As Byte
                        b3(0) = 8
                        If nd3 = 1 Then b3(0) = 9
                        If nd3 > 1 Then b3(0) = 7

                        n = W(b3)
                        If n <> b3.Length Then
                            System.Windows.Forms.MessageBox.Show(String.Format("Error while sending b2. nv1={0} lb2=", nd3, n)) : Return False
                        End If

                        If nd3 = 1 Then
                            temp1 = W(b2)
                            If temp1 <> b2.Length Then
                                System.Windows.Forms.MessageBox.Show(String.Format("Error while trying to write. nv1={0} lbv=", nd3, temp1))
                                Return False
                            End If


                        ElseIf nd3 > 1 Then

                            Dim temp2(1) As Byte : temp2(0) = 0 : temp2(1) = 0
                            Dim tmp11 As Integer = 0
                            tmp11 = read(temp2)
                            If tmp11 <> 2 Then
                                System.Windows.Forms.MessageBox.Show(String.Format("Error in reading length: {0} bytes", tmp11))
                                Return False
                            End If
                            If temp2(0) <> b2(nd3 - 2) Then
                                ' A mismatch at or past dirLimite ends the window as done instead
                                ' of failing.
                                If (nd2 * 265 + nd1) * 256 + nd0 >= dirLimite Then
                                    Exit For
                                End If
                                System.Windows.Forms.MessageBox.Show(String.Format("Error while reading byte0: {0} {1}", temp2(0), b2(nd3 - 2)))
                                Return False
                            End If
                            If temp2(1) <> b2(nd3 - 1) Then
                                If (nd2 * 265 + nd1) * 256 + nd0 >= dirLimite Then
                                    Exit For
                                End If
                                System.Windows.Forms.MessageBox.Show(String.Format("Error while reading byte1: {0} {1}", temp2(1), b2(nd3 - 1)))
                                Return False
                            End If
                            nd3 = nd3 + 1
                            ' The address advances by the two bytes just checked.
                            nd0 = nd0 + 2
                        End If

                        Dim bf(0) As Byte

                        bf(0) = 0
                        read(bf)

                        ' After each step a status byte is read: step 0 must answer 2, and step 1
                        ' must answer 33.
                        If bf(0) <> 2 And nd3 = 0 Then
                            Form1.messageboxShow("Error while updating. Parameter 2")
                            Return False
                        End If
                        If nd3 = 1 And bf(0) <> 33 Then
                            Form1.messageboxShow("Error while updating. Parameter 3")
                            Return False
                        End If
                        If nd3 = 1 Then

                        End If

                    Next
                End If
                ' Moves on by 64 addresses while the window has not passed dirFinal and its start
                ' is within the requested end: 003400 to 005FFF gives 176 windows.
                If tmp2 <= dirFinal Then
                    numbytes = numbytes + 64
                    tmp2 = tmp2 + 64
                    If numbytes <= finOriginal Then
                        GoTo Aqui
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            Return False
        Finally
            fr.Close()


        End Try

    End Function
    ''' <summary>
    ''' The knob picture turns by n images, and Tunning moves by n within its range, so that
    ''' Tunning_ValueChanged makes the one-step move and sends register 1.
    ''' </summary>
    Public Sub moveKnob(ByVal n As Integer)
        nKnobImg += n
        ctrKnob.Invalidate()
        Tunning.Value = Math.Max(Tunning.Minimum, Math.Min(Tunning.Maximum, Tunning.Value + n))
    End Sub

    ''' <summary>
    ''' Invalidates Panel1 so Panel1_Paint redraws the needle.
    ''' </summary>
    Private Sub panel1_getRct()
        Panel1.Invalidate()
    End Sub
    ''' <summary>
    ''' Each wheel event moves one step whatever the size of Delta, so 240 still moves once.
    ''' </summary>
    Private Sub Form1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Delta > 0 Then
            moveKnob(1)
        ElseIf e.Delta < 0 Then
            moveKnob(-1)
        End If
    End Sub

    ''' <summary>
    ''' Once useGotFocus is on, regaining focus removes the Fixed3D border again.
    ''' </summary>
    Private Sub Form1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If useGotFocus = True Then
            Me.FormBorderStyle = FormBorderStyle.None
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Every close path goes through CloseMe, which returns at once if it already ran.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        messagesActive = False
        CloseMe()
    End Sub

    ''' <summary>
    ''' Hover images come from the ImageBtns list; the leave handlers restore the originals saved in
    ''' imgBtns.
    ''' </summary>
    Private Sub btnAbout_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.MouseHover
        sender.Image = ImageBtns.Images.Item(0)
    End Sub

    Private Sub btnAbout_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.MouseLeave
        sender.Image = imgBtns(0)
    End Sub

    Private Sub btnMinimize_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.MouseHover
        sender.Image = ImageBtns.Images.Item(1)
    End Sub

    Private Sub btnMinimize_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.MouseLeave
        sender.Image = imgBtns(1)
    End Sub

    Private Sub btnClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseHover
        sender.Image = ImageBtns.Images.Item(2)
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        sender.Image = imgBtns(2)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim Form3 As New Form3
        Form3.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' Flashes the loaded HEX table. It refuses while another update runs, requires the first row
    ''' address to be 3400 hex, leaves test mode, asks for confirmation, opens the device and sends
    ''' 003400 to 005FFF through grabaPaquetes. On success CloseMe puts the device in standby and
    ''' saves the slots. The Finally clears the lock even on the early Exit Sub paths.
    ''' </summary>
    Public Sub reprogram()
        If puedecerrar = False Then Exit Sub
        puedecerrar = False
        Try
            Dim algun As Integer
            ' A failed load leaves DT1 Nothing, so this throws and the Catch shows the exception.
            algun = Integer.Parse(DT1.Rows(0)(0), Globalization.NumberStyles.HexNumber)
            If algun <> &H3400 Then
                MessageBox.Show("Incorrect file.", "Firmware update", MessageBoxButtons.OK)
                Exit Sub
            End If
            ' Clearing prueba makes the transfer real even when the program was started with "r".
            prueba = False
            isReprogram = False

            If MessageBox.Show("Are you sure you want to update the firmware?", "Firmware Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Application.DoEvents()

                If open() = False Then
                    Windows.Forms.MessageBox.Show("Couldn't find the device") : Exit Sub
                End If

                Dim grabados As Boolean
                grabados = grabaPaquetes("0003400", "005fff", False, 0, "", True)
                cerrar()

                If grabados = False Then
                    MessageBox.Show("Update has failed.")
                Else
                    MessageBox.Show("Firmware updated.")
                    Me.CloseMe()
                End If
                potReprogramar = True

            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            puedecerrar = True
        End Try

    End Sub
    ' To disable ALT+F4
    Const WM_SYSCOMMAND As Int32 = &H112
    Const SC_CLOSE As Int32 = &HF060
    ''' <summary>
    ''' Only the system close command is dropped, and only while puedecerrar is false; every other
    ''' message goes on to the base class.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_SYSCOMMAND And m.WParam.ToInt32 = SC_CLOSE Then
            If puedecerrar = False Then Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Loads the chosen file while the dialog is closing, before ShowDialog returns to
    ''' Form1_KeyDown.
    ''' </summary>
    Private Sub OpenDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenDialog.FileOk
        fileOpen(OpenDialog.OpenFile)
    End Sub
    ''' <summary>
    ''' This loads an Intel HEX file into ds/DT1 and completes every touched page with blank words.
    ''' An exception drops the loaded table, so an earlier file is not flashed in its place.
    ''' </summary>
    Public Sub fileOpen(ByVal fs As System.IO.FileStream)
        Dim Contenedor(fs.Length - 1) As Byte
        Try

            Dim lineaH As String = ""
            ' Reads the whole file and decodes it as ASCII; records are split on CR LF only.
            fs.Read(Contenedor, 0, CType(fs.Length, Integer))
            txt = System.Text.Encoding.ASCII.GetString(Contenedor)

            fs.Close()

            ' Files under 4 characters are ignored and leave the previous table in place.
            If Len(txt) < 4 Then Exit Sub
            Dim hp As New HexPic
            hp.confPresent = False
            Dim tmpLin() As String = Split(txt, vbCrLf)

            Dim linea1 As String = ""
            Dim nL As Integer
            hp.initCero = True


            For nL = 0 To tmpLin.Length - 1
                If Len(tmpLin(nL)) = 0 Then GoTo siguelin
                If np1216 = True Then

                    ' hp.Add parses one record, and a False result stops reading the rest. The
                    ' first text it reports through lineaH is shown once after the loop.
                    If Not hp.Add(tmpLin(nL), nomPic, np1012, pConfig, pConfig, np1216, lineaH) Then Exit For
                ElseIf np1012 = True Then
                    If Not hp.Add(tmpLin(nL), nomPic, np1012, pConfig, 8190, np1216, lineaH) Then Exit For
                Else
                    If Not hp.Add(tmpLin(nL), nomPic, np1012, &H300000, &H300000, np1216, lineaH) Then Exit For
                End If
siguelin:
                If linea1 = "" And lineaH <> "" Then linea1 = lineaH
            Next
            If linea1 <> "" Then
                messageboxShow(linea1)
            End If


            ' When hp.initCero is false, the first entry is dropped by shifting both arrays left
            ' by one.
            If hp.initCero = False Then
                Array.Copy(hp.dir, 1, hp.dir, 0, hp.dir.Length - 1)
                Array.Copy(hp.val, 1, hp.val, 0, hp.val.Length - 1)
                ReDim Preserve hp.dir(UBound(hp.dir) - 1)
                ReDim Preserve hp.val(UBound(hp.val) - 1)
            End If
            ' Trailing entries with address 0 are trimmed off.
            Do While hp.dir(UBound(hp.dir)) = 0
                ReDim Preserve hp.dir(UBound(hp.dir) - 1)
                ReDim Preserve hp.val(UBound(hp.val) - 1)
            Loop
            Dim lin1 As Integer

            Dim nC1 As Integer
            Dim salto As Integer
            Dim ndatinipag As Integer
            Dim ndatfinpag As Integer
            Dim dirtmp(hp.dir.Length - 1) As Integer
            Dim valtmp(hp.val.Length - 1) As Integer
            lin1 = 0
            nC1 = 0

            ' Each pass completes the page around hp.dir(lin1): 8 addresses stepping by 2, or 4
            ' stepping by 1 under np1012. Example: with data only at 3404 and 3406 hex, it fills
            ' 3400 and 3402 first and then copies the two data entries.
            Do
                If np1012 Then

                    ndatinipag = CInt(4 * System.Math.Floor(hp.dir(lin1) / 4))
                    salto = 1
                    ndatfinpag = ndatinipag + 3
                Else
Compgrita:

                    ndatinipag = CInt(8 * System.Math.Floor(hp.dir(lin1) / 8))
                    salto = 2
                    ndatfinpag = ndatinipag + 7
                End If
                Do While ndatinipag < hp.dir(lin1)
                    If nC1 >= dirtmp.Length Then
                        ReDim Preserve dirtmp(nC1)
                        ReDim Preserve valtmp(nC1)
                    End If
                    ' Blank fill before the data is 65535, replaced by &H3FFF under np1012 and by
                    ' &HFFF when np1012 is set and np1216 is not.
                    dirtmp(nC1) = ndatinipag : valtmp(nC1) = 65535
                    If np1012 Then valtmp(nC1) = &H3FFF
                    If np1012 = True And np1216 = False Then valtmp(nC1) = &HFFF
                    ndatinipag = ndatinipag + salto
                    nC1 = nC1 + 1
                Loop

RestoEnc:

                ' Copies consecutive data entries while they stay inside this page.
                Do While (lin1 < hp.dir.Length AndAlso ndatinipag = hp.dir(lin1)) And ndatinipag <= ndatfinpag
                    If nC1 >= dirtmp.Length Then
                        ReDim Preserve dirtmp(nC1)
                        ReDim Preserve valtmp(nC1)
                    End If
                    dirtmp(nC1) = hp.dir(lin1) : valtmp(nC1) = hp.val(lin1)


                    ndatinipag = ndatinipag + salto

                    nC1 = nC1 + 1
                    lin1 = lin1 + 1
                Loop
                ' Fills the rest of the page after the last data entry.
                Do While ndatinipag <= ndatfinpag
                    If nC1 >= dirtmp.Length Then
                        ReDim Preserve dirtmp(nC1)
                        ReDim Preserve valtmp(nC1)
                    End If

                    ' After the data the same fill applies.
                    dirtmp(nC1) = ndatinipag : valtmp(nC1) = 65535
                    If np1012 Then valtmp(nC1) = &H3FFF
                    If np1012 = True And np1216 = False Then valtmp(nC1) = &HFFF
                    ndatinipag = ndatinipag + salto

                    nC1 = nC1 + 1
                Loop
            Loop Until lin1 >= hp.dir.Length
            hp.dir = dirtmp
            hp.val = valtmp
            ' After sorting, fillRows reads each value through hp.ind.
            hp.sort()
            ds.Tables.Clear()
            fillRows(hp.dir, hp.val, hp.ind, True)

            ' Without a configuration record, the first row must start at 2000 hex, otherwise a
            ' warning is shown.
            If hp.confPresent = False Then
                Dim nd0 As Integer
                nd0 = Integer.Parse(DT1.Rows(0)(0), Globalization.NumberStyles.HexNumber)
                If nd0 <> &H2000 Then
                    Form1.messageboxShow("Hex file doesn't contain configuration word.")
                End If
            End If
            Return

        Catch ex As Exception
            DT1 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Turns parallel address and value arrays into DT1 rows. Column 0 is the 6-digit address,
    ''' columns 1-4 hold up to four 4-digit words from the same 8-address block, and column 5 is an
    ''' 8-character text preview. With nuevaTabla the table is rebuilt; otherwise rows are added to
    ''' the existing one.
    ''' </summary>
    Public Sub fillRows(ByVal dr1() As Integer, ByVal val() As Integer, ByVal ind() As Integer, ByVal nuevaTabla As Boolean)



        Try
            If nuevaTabla Then
                ds.Tables.Clear()

                DT1 = New DataTable
                For nn As Integer = 0 To 5
                    DT1.Columns.Add(New DataColumn(nn.ToString, GetType(String)))
                Next
                ds.Tables.Add(DT1)
            Else
                DT1 = ds.Tables(0)
            End If

            Dim nX, newNumbl, nY, newDir, cont, cont1, nXre As Integer
            For nX = 0 To dr1.Length - 1
                ' Entries share a row while floor(address / 8) matches: 3400, 3402, 3404 and 3406
                ' hex make one row, and 3408 hex starts the next.
                newNumbl = CInt(Math.Floor(dr1(nX) / 8))
                Dim DR As DataRow = DT1.NewRow()
                DR(5) = ""
                If dr1(nX) < &H10000 Then
                    DR(0) = H6(dr1(nX))
                Else
                    DR(0) = H6(dr1(nX))
                End If
                For nY = 1 To 4
                    ' Words default to FFFF when the block has fewer than four entries.
                    DR(nY) = H4(&HFFFF)

                    DR(5) = DR(5) + Chr(255) + Chr(255)
                Next

                cont1 = 1
                For nY = nX To nX + 3
                    If nY = nX Then
                        DR(5) = ""
                    End If
                    If nY >= dr1.Length Then
                        Exit For
                    End If

                    newDir = CInt(Math.Floor(dr1(nY) / 8))
                    If newDir <> newNumbl Then

                        Exit For
                    End If


                    DR(cont1) = H4(val(ind(nY)))
                    cont = Integer.Parse(Mid(DR(cont1), 3, 2), Globalization.NumberStyles.HexNumber)
                    Dim cont2 As Integer
                    cont2 = Integer.Parse(Mid(DR(cont1), 1, 2), Globalization.NumberStyles.HexNumber)
                    ' Preview bytes outside the printable range 21-7E hex become '+' (code 43),
                    ' and the low byte comes first, so 4142 hex shows "BA".
                    If cont < &H21 Or cont > &H7E Then cont = 43
                    If cont2 < &H21 Or cont2 > &H7E Then cont2 = 43

                    DR(5) += Chr(cont) & Chr(cont2)


                    cont1 = cont1 + 1

                Next
                nXre = nY

                ' The preview is padded with character 255 or cut to exactly 8 characters.
                Do While Len(DR(5)) < 8
                    DR(5) += Chr(255)

                Loop
                If Len(DR(5)) > 8 Then
                    DR(5) = Mid(DR(5), 1, 8)
                End If
                ' Skips the entries already placed in this row; the For then adds 1.
                nX = nXre - 1
                DT1.Rows.Add(DR)
            Next
            Return

        Catch ex As Exception
            messageboxShow(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Hex text padded or cut to its last 4 digits: 255 gives "00FF", and 1ABCD hex gives "ABCD".
    ''' </summary>
    Public Shared Function H4(ByVal dr As Integer) As String
        Dim tmp As String
        tmp = "0000" & Hex(dr)
        tmp = tmp.Substring(tmp.Length - 4, 4)

        Return tmp
    End Function
    ''' <summary>
    ''' Same with 6 digits: 255 gives "0000FF".
    ''' </summary>
    Public Shared Function H6(ByVal dr As Integer) As String
        Dim tmp As String
        tmp = "0000000000" & Hex(dr)
        tmp = tmp.Substring(tmp.Length - 6, 6)
        Return tmp
    End Function
    ''' <summary>
    ''' Accumulates digit by digit in base 16: "1F" gives 1 × 16 + 15 = 31, and empty text gives 0.
    ''' </summary>
    Public Shared Function HexToDec(ByVal e As String) As Integer
        Dim nT As Integer = 0
        For nT = 0 To e.Length - 1
            HexToDec = HexToDec * &H10 + HexToDec1car(e.Substring(nT, 1))
        Next
    End Function

    ''' <summary>
    ''' A to F in either case give 10 to 15; any other character goes through Integer.Parse, so
    ''' digits work and anything else throws.
    ''' </summary>
    Public Shared Function HexToDec1car(ByVal e As String) As Integer
        e = e.ToUpper
        Select Case e
            Case "A"
                Return 10
            Case "B"
                Return 11
            Case "C"
                Return 12
            Case "D"
                Return 13
            Case "E"
                Return 14
            Case "F"
                Return 15
            Case Else
                Return Integer.Parse(e)
        End Select
    End Function
#Region "line CPC125 funciones"
    Private rutaExe, db As String
    ''' <summary>
    ''' Looks up rows of the address table for the current nomPic. With Addr1 empty it reads every
    ''' row at or below addr in ascending order, so the out parameters end up holding the highest
    ''' such row; with Addr1 set it takes the first row at or above Addr1. It also fills zona, devId
    ''' and extra, and returns whether a row was found as the text "True" or "False".
    ''' </summary>
    Function obtFuncion1(ByVal addr As String, ByRef rd As Integer, ByRef wr As Integer, ByRef Addr1 As String, ByRef addr2 As String, ByRef extra1 As Object) As String
        Dim direct As Boolean = False
        If Addr1 <> "" Then direct = True
        Dim conn = openConn()
        Dim objCmd As New OleDb.OleDbCommand
        Dim addr0 As String = "000000000000" & addr
        ' Addresses are left-padded to 10 characters so they compare as equal-length text in the
        ' query: "3400" becomes "0000003400".
        addr0 = Mid(addr0, Len(addr0) - 9, 10)
        addr = addr0

        addr0 = "000000000000" & Addr1
        addr0 = Mid(addr0, Len(addr0) - 9, 10)
        Addr1 = addr0
        Dim objdr As OleDb.OleDbDataReader
        Dim cuantos As Boolean
        Dim oel As String
        oel = "SELECT * FROM address WHERE pic=? "
        If direct = False Then oel &= " AND address<=? ORDER BY address" Else oel &= " AND address>=? ORDER BY address"

        objCmd.CommandText = oel
        ' OLE DB parameters are positional, so the order of the AddWithValue calls must match the
        ' ? marks.
        objCmd.Parameters.AddWithValue("@pic", If(nomPic, ""))
        If direct = False Then objCmd.Parameters.AddWithValue("@address", addr) Else objCmd.Parameters.AddWithValue("@address", Addr1)
        objCmd.Connection = CType(conn, OleDb.OleDbConnection)
        objdr = objCmd.ExecuteReader(CommandBehavior.CloseConnection)
        cuantos = False

        While objdr.Read = True
            rd = objdr.Item("Read")

            wr = objdr.Item("Write")
            Addr1 = objdr.Item("Address")

            addr2 = objdr.Item("last_Address")
            extra1 = objdr.Item("extra")

            If extra1 Is System.DBNull.Value Then extra1 = ""


            extra = CStr(extra1)

            If objdr.Item("zona") Is System.DBNull.Value Then zona = "" Else zona = objdr.Item("zona")
            If objdr.Item("ID") Is System.DBNull.Value Then devId = "" Else devId = objdr.Item("ID")

            cuantos = True
            If direct = True Then Exit While
        End While
        objdr.Close()

        conn.Close()
        conn = Nothing
        Return cuantos
    End Function
    ''' <summary>
    ''' Opens the Jet OLE DB database at rutaExe &amp; db; on failure it shows both messages and
    ''' returns Nothing.
    ''' </summary>
    Function openConn()
        Try
            Dim Conn1 As New OleDb.OleDbConnection
            Dim str As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & rutaExe & db
            Conn1.ConnectionString = str
            Conn1.Open()
            Return Conn1
        Catch ex As Exception
            messageboxShow("Data base " & db & " not found")
            messageboxShow(ex.ToString)
            Return Nothing
        End Try

    End Function

#End Region

End Class
