Imports System.IO
Imports Xunit

Public Class FirmwareTests
    Private Shared Function Record(ByVal address As Integer, ByVal data() As Byte) As String
        Dim bytes As New List(Of Byte) From {CByte(data.Length), CByte(address >> 8), CByte(address And 255), 0}
        bytes.AddRange(data)
        bytes.Add(CByte((256 - bytes.Sum(Function(b) CInt(b)) Mod 256) Mod 256))
        Return ":" & String.Concat(bytes.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>A CR LF Intel HEX file of 16-byte records from first; byte a is (a And 255) Xor seed.</summary>
    Private Shared Function HexFile(ByVal first As Integer, ByVal records As Integer, ByVal seed As Byte) As String
        Dim lines As New List(Of String)
        For r As Integer = 0 To records - 1
            lines.Add(Record(first + 16 * r, Enumerable.Range(first + 16 * r, 16).Select(Function(a) CByte((a And 255) Xor seed)).ToArray()))
        Next
        lines.Add(":00000001FF")
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf)
        Return file
    End Function

    ''' <summary>Reads two stored bytes back through the bootloader's verify command.</summary>
    Private Shared Function Stored(ByVal address As Integer) As Byte()
        Dim answer(3) As Byte
        Dim n As Integer
        For Each message As Byte() In New Byte()() {New Byte() {4, CByte(address >> 16), CByte((address >> 8) And 255), CByte(address And 255)}, New Byte() {&H17}, New Byte() {7}}
            dll.openIO()
            dll.write(1, message(0), message.Length, n)
            dll.close()
        Next
        dll.openIO()
        dll.read(1, answer(0), 4, n)
        dll.close()
        Return {answer(1), answer(2)}
    End Function

    Private Shared Sub Update(ByVal frm As Form1, ByVal file As String, ByVal ParamArray messages() As String)
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.F4), False)
        ChooseFile(file)
        For Each m As String In messages
            Assert.Equal(m, Answer(If(m.StartsWith("Are you"), DialogResult.Yes, DialogResult.OK)))
        Next
    End Sub

    <Fact> Public Sub UpdateFlashesEveryByteOfTheFile()
        Dim frm As Form1 = Start()
        Try
            Update(frm, HexFile(&H3400, 5, &H5A), "Hex file doesn't contain configuration word.", "Are you sure you want to update the firmware?", "Firmware updated.")
            For a As Integer = &H3400 To &H344E Step 2
                Assert.Equal({CByte((a And 255) Xor &H5A), CByte(((a + 1) And 255) Xor &H5A)}, Stored(a))
            Next
            Assert.Equal({CByte(255), CByte(255)}, Stored(&H3450))
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub ReprogramStartSendsNothingUntilTheUpdate()
        Dim frm As Form1 = Start("r")
        Try
            Click(frm, "ctrBands0")
            Assert.Empty(Sent())
            Update(frm, HexFile(&H3400, 1, &H33), "Hex file doesn't contain configuration word.", "Are you sure you want to update the firmware?", "Firmware updated.")
            Assert.Equal({CByte(&H33), CByte(&H32)}, Stored(&H3400))
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub AFileThatStartsElsewhereIsRefused()
        Dim frm As Form1 = Start()
        Try
            Sent()
            Update(frm, HexFile(&H2000, 1, 0), "Incorrect file.")
            Assert.Empty(Sent())
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub HexRecordsStoreWordsByAddress()
        Dim message As String = ""
        Dim hp As New HexPic
        Assert.True(hp.Add(":020000040030CA", "", False, &H300000, &H300000, False, message))
        Assert.Equal(&H300000, hp.extAddr)
        Assert.True(hp.confPresent)
        hp = New HexPic
        Assert.True(hp.Add(":0434000034127856B4", "", False, &H300000, &H300000, False, message))
        Assert.Equal({0, &H3400, &H3402}, hp.dir)
        Assert.Equal({0, &H1234, &H5678}, hp.val)
        Assert.True(hp.Add(Record(&H3401, {&HAB}), "", False, &H300000, &H300000, False, message))
        Assert.Equal(&HAB34, hp.val(1))
        Assert.False(hp.Add(":00000001FF", "", False, &H300000, &H300000, False, message))
        Dim result As Object = Nothing
        OnUi(Sub() result = hp.Add(":0234040011220000", "", False, &H300000, &H300000, False, message))
        Assert.StartsWith("Error in checksum in: :0234040011220000", Answer(DialogResult.OK))
        Assert.True(WaitFor(Function() result))
        Assert.Equal(&H2211, hp.val(Array.IndexOf(hp.dir, &H3404)))
        hp = New HexPic
        Assert.True(hp.Add(Record(&H400E, {&H84, &H3F}), "16F628", False, &H400E, &H400E, True, message))
        Assert.True(hp.confPresent)
        Dim table As New DataTable
        For c As Integer = 0 To 5
            table.Columns.Add(c.ToString)
        Next
        table.Rows.Add("000010", "1234", "5678", "FFFF", "FFFF", "")
        Dim saved As New MemoryStream
        HexPic.saveHex(table, saved, True, 8190)
        Assert.Contains(":080020003412", Text.Encoding.ASCII.GetString(saved.ToArray()))
    End Sub

    <Fact> Public Sub FileOpenCompletesEachPageIntoRows()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, Record(&H3404, {&H11, &H22, &H33, &H44}) & vbCrLf & Record(&H3408, {&H55, &H66, &H77, &H88}) & vbCrLf & ":00000001FF" & vbCrLf)
        Dim frm As Form1 = Start()
        Try
            frm.BeginInvoke(Sub() frm.fileOpen(New FileStream(file, FileMode.Open)))
            Assert.Equal("Hex file doesn't contain configuration word.", Answer(DialogResult.OK))
            Dim rows As Object = GetField(frm, "DT1").Rows
            Assert.Equal(2, rows.Count)
            Assert.Equal({"003400", "FFFF", "FFFF", "2211", "4433"}, Enumerable.Range(0, 5).Select(Function(i) CStr(rows(0)(i))))
            Assert.Equal({"003408", "6655", "8877", "FFFF", "FFFF"}, Enumerable.Range(0, 5).Select(Function(i) CStr(rows(1)(i))))
        Finally
            CloseWindow(frm)
        End Try
    End Sub
End Class
