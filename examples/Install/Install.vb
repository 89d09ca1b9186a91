Imports System.Configuration.Install

''' <summary>
''' Does installutil's part for MyInstallerClass and no more, since Mono's installutil gives its
''' installers no Context: the arguments (/name=folder) become the InstallContext, then Install runs.
''' </summary>
Module Install
    Sub Main(ByVal args() As String)
        Dim installer As New MyInstallerClass
        ' installutil drops the leading / of /name=folder; Mono's InstallContext keeps it.
        installer.Context = New InstallContext(Nothing, args.Select(Function(a) a.TrimStart("/"c)).ToArray())
        installer.Install(New Hashtable)
    End Sub
End Module
