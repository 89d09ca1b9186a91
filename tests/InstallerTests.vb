Imports System.Configuration.Install
Imports System.IO
Imports Xunit

Public Class InstallerTests
    Private Shared Function Installer(ByVal folder As String) As MyInstallerClass
        Return New MyInstallerClass With {.Context = New InstallContext(Nothing, {"name=" & folder})}
    End Function

    <Fact> Public Sub InstallStartsTheDriverInstallerOfTheFolder()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Driver Folder " & Path.GetRandomFileName())).FullName
        Dim driver As String = Path.Combine(folder, "DPInst.exe")
        File.WriteAllText(driver, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & folder & "/args""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & driver & """").WaitForExit()
        Threading.Tasks.Task.Run(Sub() Install.Main({"/name=" & folder}))
        Assert.Equal("/F /LM /el", WaitFor(Function() If(File.Exists(folder & "/args") AndAlso New FileInfo(folder & "/args").Length > 0, File.ReadAllText(folder & "/args").Trim(), Nothing)))
    End Sub

    <Fact> Public Sub AFolderWithoutTheDriverInstallerIsReported()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        OnUi(Sub() Installer(folder).Install(New Hashtable))
        Assert.StartsWith("System.Configuration.Install.InstallException: File not found: " & folder & "\DPInst.exe", Answer(DialogResult.OK))
    End Sub
End Class
