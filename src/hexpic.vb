Option Strict Off
Option Explicit On
Imports System.IO
Public Class HexPic

    Public recLen As Integer
    Public addr As Integer
    Public extAddr As Integer
    Public [type] As Integer
    Public data As Integer
    Public chk As Integer
    ''' <summary>
    ''' dir and val are parallel: val(k) holds the word stored at address dir(k), and each address
    ''' appears only once.
    ''' </summary>
    Public dir() As Integer
    Public val() As Integer
    Public ind() As Integer
    Public confPresent As Boolean
    Public initCero As Boolean

    ''' <summary>
    ''' Parses one Intel HEX line into dir/val. Returns False on an end-of-file record, True after
    ''' any other record, and Nothing when an exception is caught below.
    ''' </summary>
    Public Function Add(ByVal e As String, ByVal nompic As String, ByVal np1012f As Boolean, ByVal posConf As Integer, ByVal posconfHex As Integer, ByVal np1216f As Boolean, ByRef errMessage As String) As Object
        'The PIC16F628 program memory is not correctly arranged in the INHX32 file, addresses are not correct
        'In this file, each word is incremented by 2. The valid addresses for this memory are only even addresses, and
        'must be divided by 2 to correct this, in this file each direction contains only one byte, and in the hex file
        'an address contains two bytes.

        Dim Index As Integer = 0
        Dim addr1 As Integer
        Dim avd As Integer, j As Integer
        Dim d1 As Integer, incremento As Integer

        e = Trim(e)
        errMessage = ""
        Dim posic As Integer = 0
        Dim valEncont As Integer

        Dim halveAddr As Boolean = False
        Dim pic10F12F50x As Boolean = False


        ' For these parts the file addresses count bytes, so addr is halved below: byte address
        ' 0x0100 becomes word 0x80.
        If np1012f = True Or Mid(nompic, 1, 3) = "10F" Or nompic = "12F508" Or nompic = "12F509" Then
            halveAddr = True
        End If

        ' This decides whether the configuration address is matched against addr1 itself or
        ' against addr1 / 2.
        If Mid(nompic, 1, 3) = "10F" Or nompic = "12F508" Or nompic = "12F509" Then
            pic10F12F50x = True
        End If


        Try
            chk = 0
            ' An empty line after Trim throws here, and the message in the Catch shows it.
            If e.Substring(0, 1) <> ":" Then
                System.Windows.Forms.MessageBox.Show("Incorrect file. String doesn't start with colon ':' character.", "Incorrect INHX32 file.")
                Throw New System.Exception("Incorrect hex file.")

            End If
            ' The shortest record is colon, length, address, type and checksum: 1+2+4+2+2 = 11
            ' characters, as in ":00000001FF".
            If e.Length < 11 Then
                System.Windows.Forms.MessageBox.Show("Error in hex string length.start with colon ':' character.", "Incorrect INHX32 file.")
                Throw New System.Exception("Error in hex string length.")
            End If

            recLen = deHex(e, 1)
            chk = chk + recLen

            addr = deHex(e, 3) * 256 + deHex(e, 5)

            chk = chk + addr
            addr1 = addr
            If halveAddr = True Then
                addr = addr / 2
            End If

            type = deHex(e, 7)
            chk = chk + type


            Select Case type
                Case 1
                    ' *********************** FIN DE FICHERO
                    Add = False
                    Exit Function
                Case 4
                    ' Data "0030" gives 0x0030 * 65536 = 0x300000.
                    extAddr = (deHex(e, 9) * 256 + deHex(e, 11)) * 65536

                    chk = chk + deHex(e, 9) + deHex(e, 11)
                    ' extAddr is always a multiple of 65536, so only 0x300000 itself falls in this
                    ' range.
                    If extAddr >= &H300000 And extAddr <= &H30000F Then
                        confPresent = True
                    End If
                Case 0
                    Dim indice As Integer = extAddr + addr

                    ' A configuration record is stored at posConf instead of at its file address.
                    If (np1012f = False And addr1 = posconfHex) Or (np1012f = True And pic10F12F50x = True And addr1 = posconfHex) Or (np1012f = True And pic10F12F50x = False And addr1 / 2 = posconfHex) Then
                        confPresent = True
                        indice = posConf
                    End If

                    ' The first data byte starts after colon, length, address and type: 1+2+4+2 =
                    ' 9.
                    incremento = 9
                    j = 0 'indice de RECLEN, reset hexadec. value always incr. by two chars

                    ' ReDim dir(0) creates one entry for address 0 with value 0, so address 0 is
                    ' always present.
                    If dir Is Nothing Then
                        ReDim dir(0)
                        ReDim val(0)

                        If addr <> 0 Then
                            initCero = False
                        End If

                    End If
                    Dim setHigh12f1016F As Boolean = False

                    While j < recLen
                        Dim indice1 As Integer = indice

                        ' Two byte addresses share one word keyed by the even address: bytes 0x34
                        ' at 0x10 and 0x12 at 0x11 give val 0x1234 at dir 0x10.
                        If np1012f = False Then indice1 = 2 * Math.Floor(indice / 2)

                        d1 = deHex(e, incremento) 'deHex is called data, takes only two characters
                        'that represent the hex number starting at Int incremento
                        '
                        'If New program memory hex format (2x incremented word includes two bytes)
                        If np1012f = False Then
                            If indice1 <> indice Then
                                d1 = d1 * 256
                                setHigh12f1016F = True
                            End If
                        Else
                            If setHigh12f1016F Then
                                d1 = d1 * 256
                            End If
                        End If

                        ' An address seen before is merged into its entry. setHigh12f1016F chooses
                        ' which byte d1 replaces, and the other byte is kept.
                        valEncont = System.Array.IndexOf(dir, indice1)
                        If valEncont > (-1) Then
                            If setHigh12f1016F = True Then
                                val(valEncont) = (val(valEncont) And &HFF) + d1
                            Else
                                val(valEncont) = (val(valEncont) And &HFF00) + d1
                            End If
                        Else
                            'No dir contrast previously found...insert it...
                            ReDim Preserve dir(UBound(dir) + 1)
                            ReDim Preserve val(UBound(val) + 1)

                            dir(UBound(dir)) = indice1
                            val(UBound(val)) = d1
                        End If

                        incremento = incremento + 2

                        If np1012f = False Then indice = indice + 1


                        'In this hex format (word x 2) each address here contains the full 14-bit word
                        If np1012f = True Then
                            'New hex file format (inhx32 words x2, two bytes per line)
                            'Increment the hex address only each 2 instructions
                            If setHigh12f1016F Then
                                indice = indice + 1
                                setHigh12f1016F = False
                            Else
                                setHigh12f1016F = True
                            End If
                        End If
                        j = j + 1
                    End While
            End Select

            ' The checksum is recomputed from every byte between the colon and the checksum byte.
            ' The running chk above is discarded.
            chk = 0
            For avd = 2 To e.Length - 3 Step 2
                chk = chk + (Integer.Parse(Mid(e, avd, 2), System.Globalization.NumberStyles.HexNumber))
            Next avd
            Dim chk1 As Integer

            ' Two's complement of the low byte: a sum of 0x1F0 gives 256 - 0xF0 = 0x10.
            chk1 = 256 - (chk And &HFF)
            If chk1 = 256 Then chk1 = 0
            ' On a mismatch the line's data stays stored and Add still returns True.
            If chk1 <> deHex(e, e.Length - 2) Then
                System.Windows.Forms.MessageBox.Show("Error in checksum in: " & e & " at line" & If(dir Is Nothing, 0, dir.Length))
                Index = 3
            End If
            Add = True

        Catch ex As Exception
            If Not Index = 0 Then
                Exit Function
            End If
            Dim debugString As String = ex.ToString & vbCrLf & e

            System.Windows.Forms.MessageBox.Show(debugString)
        End Try

    End Function

    ''' <summary>
    ''' i is a zero-based character offset. The call throws if two hex digits are not there.
    ''' </summary>
    Public Function deHex(ByVal e As String, ByVal i As Integer) As Integer

        'Gets the number stored in e.substring(i,2) (Hexadecimal String) and parses it to convert
        ' the string input into a decimal number) returning the value.
        Return Integer.Parse(e.Substring(i, 2), System.Globalization.NumberStyles.AllowHexSpecifier)

    End Function

    Public Sub sort()
        If dir Is Nothing Then Exit Sub
        ReDim ind(dir.Length - 1)
        Dim i As Integer
        For i = 0 To dir.Length - 1
            ind(i) = i
        Next
        ' dir is sorted together with ind, and val is not reordered, so ind(k) gives the val index
        ' for the k-th lowest address.
        System.Array.Sort(dir, ind)
    End Sub
    ''' <summary>
    ''' Writes each row of dt1 as an Intel HEX record. Column 0 is the hex address, and the last
    ''' column is not written. The caller's stream is closed at the end.
    ''' </summary>
    Public Shared Sub saveHex(ByVal dt1 As DataTable, ByVal ws As Stream, ByVal es1012F As Boolean, ByVal pconfig As Integer)
        Dim writer As StreamWriter = New StreamWriter(ws)
        Dim mdirOld As String
        Dim mdir As String
        Dim direc As String
        Dim i As Integer, j As Integer
        Dim mdat As String
        Dim row1, row2 As String
        Dim dir1 As Integer

        'We begin the file by defining the address in 32BITS
        'if is 12F1012+ avoid the confword address
        If es1012F = True Then
            For i = 0 To 3
                row1 = row1 & "01FF"
            Next
        Else
            For i = 0 To 7
                row1 = row1 & "FF"
            Next
        End If

        ' Records below 0x10000 need no segment record of their own, because the upper address
        ' starts at 0.
        writer.WriteLine(":020000040000FA")

        For i = 0 To dt1.Rows.Count - 1

            mdat = ""
            mdir = CStr(dt1.Rows(i).Item(0))
            dir1 = Integer.Parse(mdir, System.Globalization.NumberStyles.HexNumber)

            If es1012F = True And dir1 = pconfig Then
                dir1 = 8190
                mdir = Hex(dir1)
            End If

            mdir = Hex(dir1)

            If es1012F = True Then
                mdir = Hex(dir1 * 2)
            End If

            If Len(mdir) > 8 Then
                mdir = Mid(mdir, 1, 8)
            End If

            'now for 32bits addressing mode
            If Len(mdir) > 4 Then
                direc = "0000" & Hex(Math.Floor(dir1 / 65536))
                If mdirOld <> Right(direc, 4) Then
                    mdirOld = Right(direc, 4)
                    direc = ":02000004" & mdirOld
                    direc = direc & obtChkSum(direc)
                    writer.WriteLine(direc)
                    mdir = Right(mdir, 4)
                End If
            End If
            ' Each cell is one 4-digit word, written low byte first: "3FFF" becomes "FF3F".
            For j = 1 To dt1.Columns.Count - 2

                row2 = UCase(dt1.Rows(i).Item(j))

                'In the PIC12F1012 config word the bit 12 must be 1
                'In the PIC12f1012 FFFF means unprogrammed
                If es1012F = True And row2 = "FFFF" Then
                    row2 = "0FFF"
                    'This memory address always will be unprogrammed for the PIC12F1012
                End If
                mdat = mdat + Mid(row2, 3, 2) + Mid(row2, 1, 2)

                If es1012F = True And dir1 = 8190 Then Exit For

            Next


            'Checks if all conf words are 0xFF Clear that length
            'From the end of line, if there is error the process can stop
            While Len(mdat) > 2 AndAlso Right(mdat, 2) = "FF"
                mdat = Mid(mdat, 1, Len(mdat) - 2)
            End While


            If mdat <> "FF" Then

                'Before ads the line to the hex file check if there are 8 bytes of 0xFF at the end of line
                direc = ":" & Right("00" & Hex(Len(mdat) / 2), 2) & Right("0000" & mdir, 4) & "00" & mdat
                direc = direc & obtChkSum(direc)

                If Mid(direc, 10, Len(direc) - 2 - 9) <> "FFFFFFFFFFFFFFFF" Then
                    writer.WriteLine(direc)
                End If
            End If

        Next

        writer.WriteLine(":00000001FF")
        writer.Close()
    End Sub

    ''' <summary>
    ''' Expects a record starting with ":" and without its checksum. ":020000040030" sums 0x36 and
    ''' returns "CA".
    ''' </summary>
    Public Shared Function obtChkSum(ByVal direc As String) As String
        Dim chkp As Integer
        Dim chk As Integer
        Dim avd As Integer
        chk = 0
        For avd = 2 To direc.Length - 1 Step 2
            chk = chk + (Integer.Parse(Mid(direc, avd, 2), System.Globalization.NumberStyles.HexNumber))
        Next avd
        chkp = 256 - (chk And &HFF)
        If chkp = 256 Then chkp = 0
        Dim direc1 As String
        ' This pads to two digits, so 0x0A becomes "0A".
        direc1 = "00" & Hex(chkp)
        Return Right(direc1, 2)
    End Function
End Class
