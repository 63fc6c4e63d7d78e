<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the built program as its users do, and hands back the file that it writes.
''' </summary>
Public Module Programme
    Public Function Racine() As String
        Dim dossier As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dossier, "exemple"))
            dossier = Path.GetDirectoryName(dossier.TrimEnd("/"c))
        Loop
        Return dossier & "/"
    End Function

    Public Function NouveauDossier() As String
        Dim dossier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Directory.CreateDirectory(dossier)
        Return dossier
    End Function

    ''' <summary>
    ''' Runs Recettes.exe in travail, with M14EXP set to export and documents as its argument.
    ''' Once an XML file in sortie can be read, it ends the process and returns that file.
    ''' </summary>
    Public Function Convertit(ByVal travail As String, ByVal export As String, ByVal documents As String,
                              ByVal sortie As String, Optional ByVal iomap As Boolean = True,
                              Optional ByVal home As String = Nothing) As String
        Directory.CreateDirectory(sortie)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Recettes.exe") & """ """ & documents & """")
        info.UseShellExecute = False
        info.WorkingDirectory = travail
        If iomap Then info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("LANG") = "fr_FR.UTF-8"
        info.EnvironmentVariables("M14EXP") = export
        If home IsNot Nothing Then
            info.EnvironmentVariables("HOME") = home
            info.EnvironmentVariables("XDG_CONFIG_HOME") = home & ".config"
        End If
        Dim limite As Date = Date.Now.AddSeconds(120)
        Using programme As Process = Process.Start(info)
            Try
                Do Until programme.HasExited Or Date.Now > limite
                    For Each fichier As String In Directory.GetFiles(sortie, "*.xml")
                        Try
                            XDocument.Load(fichier)
                            Return fichier
                        Catch ex As Exception
                        End Try
                    Next
                    Threading.Thread.Sleep(200)
                Loop
            Finally
                If Not programme.HasExited Then programme.Kill()
            End Try
        End Using
        Throw New Xunit.Sdk.XunitException("Recettes.exe wrote no file in " & sortie)
    End Function
End Module

Public Module Lecture
    ''' <summary>
    ''' "Name=V" for each element, in document order, so that a test sees both the values and
    ''' which elements were left out.
    ''' </summary>
    Public Function Valeurs(ByVal elements As IEnumerable(Of XElement)) As String()
        Return elements.Select(Function(e) e.Name.LocalName & "=" & e.@V).ToArray()
    End Function
End Module
