' Runs as a custom install step: after the base install, it builds a path to DPInst.exe from the
' "name" context parameter, checks that the file exists, and starts it with fixed switches without
' waiting for it to end. Any exception, including the missing-file one thrown here, is caught and
' shown in a message box and not rethrown, so the install goes on. The other overrides only call
' their base methods.
Option Explicit On

Imports System.Diagnostics
Imports System.IO
Imports System.Configuration.Install

<System.ComponentModel.RunInstaller(True)> Public Class MyInstallerClass
    Inherits System.Configuration.Install.Installer
    ''' <summary>
    ''' Public field, so the path built in Install stays readable afterwards, including when the
    ''' launch failed.
    ''' </summary>
    Public path As String = ""
    Protected Overrides Sub OnBeforeInstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnBeforeInstall(savedState)
    End Sub
    Public Overloads Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        MyBase.Install(stateSaver)
        Dim filesCA As String = ""
        Dim certPath As String = ""
        Dim outstring As Object = ""
        Dim outerror As String = ""

        Try
            path = Context.Parameters.Item("name") & "\DPInst.exe"
            ' With the count left out, every doubled backslash is collapsed, e.g. "C:\App\" &
            ' "\DPInst.exe" gives "C:\App\\DPInst.exe", which becomes "C:\App\DPInst.exe".
            path = Replace(path, "\\", "\", 1, , vbBinaryCompare)
            If Not File.Exists(path) Then
                Throw New InstallException("File not found: " & path)
            End If
            Process.Start(path, " /F /LM /el")


        Catch ex As Exception
            ' The message carries the exception text and whatever path was built before the
            ' failure.
            messageboxshow(ex.ToString + vbCrLf + _
                filesCA + vbCrLf + _
                certPath + vbCrLf + _
                path + vbCrLf + _
                filesCA)
        End Try
    End Sub
    Public Sub messageboxshow(ByVal txt As String)
        MessageBox.Show(txt)
    End Sub
    Protected Overloads Overrides Sub OnAfterInstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnAfterInstall(savedState)
    End Sub
    Protected Overloads Overrides Sub OnCommitting(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnCommitting(savedState)
    End Sub
    Public Overloads Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)
        MyBase.Commit(savedState)
    End Sub
    Protected Overloads Overrides Sub OnCommitted(ByVal savedState As System.Collections.IDictionary)
        MyBase.OnCommitted(savedState)
    End Sub
    Public Overloads Overrides Sub Rollback(ByVal savedState As System.Collections.IDictionary)
        MyBase.Rollback(savedState)
    End Sub
    Public Overloads Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.Uninstall(savedState)
    End Sub
End Class
