Imports System.Configuration.Install

''' <summary>
''' Does installutil's part for MyInstallerClass and no more, since Mono's installutil gives its
''' installers no Context: each /key=value argument becomes a parameter of the InstallContext, then Install runs.
''' </summary>
Public Module Install
    Sub Main(ByVal args() As String)
        Dim installer As New MyInstallerClass With {.Context = New InstallContext}
        ' Mono's InstallContext(logFile, args) lowercases the values it parses, and a folder keeps its case here.
        For Each a As String In args
            Dim pair() As String = a.TrimStart("/"c).Split(New Char() {"="c}, 2)
            installer.Context.Parameters(pair(0)) = If(pair.Length > 1, pair(1), "")
        Next
        installer.Install(New Hashtable)
    End Sub
End Module
