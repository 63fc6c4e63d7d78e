<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the built program as its users do, and hands back the file that it writes.
''' </summary>
Public Module Programme
    ''' <summary>The names of the error messages that the last run showed and that Convertit closed.</summary>
    Public MessagesFermes As New List(Of String)
    ''' <summary>The files that the last run held open once its XML file was written, as ls lists them.</summary>
    Public FichiersOuverts As String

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
        MessagesFermes.Clear()
        Dim limite As Date = Date.Now.AddSeconds(120)
        Using programme As Process = Process.Start(info)
            Try
                Do Until programme.HasExited Or Date.Now > limite
                    For Each fichier As String In Directory.GetFiles(sortie, "*.xml")
                        Try
                            XDocument.Load(fichier)
                            FichiersOuverts = SortieDeCommande("ls", "-l /proc/" & programme.Id & "/fd")
                            Return fichier
                        Catch ex As Exception
                        End Try
                    Next
                    ' An error message waits for its OK: press Enter on it, as a user would.
                    For Each fenetre As String In SortieDeCommande("xdotool", "search --name Erreur").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        MessagesFermes.Add(SortieDeCommande("xdotool", "getwindowname " & fenetre).Trim())
                        SortieDeCommande("xdotool", "key --window " & fenetre & " Return")
                    Next
                    Threading.Thread.Sleep(200)
                Loop
            Finally
                If Not programme.HasExited Then programme.Kill()
            End Try
        End Using
        Throw New Xunit.Sdk.XunitException("Recettes.exe wrote no file in " & sortie)
    End Function

    Private Function SortieDeCommande(ByVal commande As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(commande, arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using outil As Process = Process.Start(info)
            Dim texte As String = outil.StandardOutput.ReadToEnd()
            outil.WaitForExit()
            Return texte
        End Using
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
