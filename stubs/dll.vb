Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices

''' <summary>
''' Stand-in for the preselector's USB driver DLL and for user32's ShowWindow, compiled into the
''' program because neither Windows DLL exists here. The bytes written between openIO and close
''' are one message to the device. Each is printed on standard output, where the register frames
''' (9 bytes, byte 8 = 1, 2 or 3) show, and the bootloader's messages are acted on: it stores
''' firmware blocks and gives them back on verify. With the environment setting PRESEL_NO_DEVICE=1
''' the device is absent and openIO returns 0.
''' </summary>
Public Module dll
    Private message As New List(Of Byte)
    Private answers As New Queue(Of Byte)
    Private memory As New Dictionary(Of Integer, Byte)
    Private address As Integer
    Private after17, dataNext As Boolean

    Public Function openIO() As Int32
        If Environment.GetEnvironmentVariable("PRESEL_NO_DEVICE") = "1" Then Return 0
        message.Clear()
        Return 1
    End Function

    Public Function write(ByVal handle As Int32, ByRef b As Byte, ByVal length As Int32, ByRef numWritten As Int32) As Int32
        For i As Integer = 0 To length - 1
            message.Add(Unsafe.Add(b, i))
        Next
        numWritten = length
        Return 1
    End Function

    Public Function read(ByVal handle As Int32, ByRef b As Byte, ByVal length As Int32, ByRef numRead As Int32) As Int32
        numRead = 0
        Do While numRead < length AndAlso answers.Count > 0
            Unsafe.Add(b, numRead) = answers.Dequeue()
            numRead += 1
        Loop
        Return 1
    End Function

    ''' <summary>
    ''' Ends the message, prints it and acts on it. The bootloader takes {4, hi, mid, lo} (address,
    ''' answers &amp;H1B), then &amp;H17 and one command byte: 8 answers status 2, 9 stores the next
    ''' message at the address and answers 33, 7 answers the two bytes stored at the address and
    ''' status 0.
    ''' </summary>
    Public Function close() As Int32
        Dim m() As Byte = message.ToArray()
        message.Clear()
        If m.Length = 0 Then Return 1
        Console.WriteLine("device: " & String.Join(" ", m))
        If dataNext Then
            For i As Integer = 0 To m.Length - 1
                memory(address + i) = m(i)
            Next
            dataNext = False
            answers.Enqueue(33)
        ElseIf m.Length = 4 AndAlso m(0) = 4 Then
            address = (m(1) * 256 + m(2)) * 256 + m(3)
            answers.Enqueue(&H1B)
        ElseIf m.Length = 1 AndAlso after17 Then
            after17 = False
            Select Case m(0)
                Case 8
                    answers.Enqueue(2)
                Case 9
                    dataNext = True
                Case 7
                    For i As Integer = 0 To 1
                        answers.Enqueue(If(memory.ContainsKey(address + i), memory(address + i), CByte(255)))
                    Next
                    answers.Enqueue(0)
            End Select
        ElseIf m.Length = 1 AndAlso m(0) = &H17 Then
            after17 = True
        End If
        Return 1
    End Function

    Public Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
        Dim f As Form = TryCast(Control.FromHandle(hWnd), Form)
        If f Is Nothing Then Return False
        f.WindowState = If(nCmdShow = 2, FormWindowState.Minimized, If(nCmdShow = 3, FormWindowState.Maximized, FormWindowState.Normal))
        Return True
    End Function
End Module
