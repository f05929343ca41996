''' <summary>
''' Tests drive Main_Frm: one watches a fresh temporary folder, changes a file in a subfolder and
''' waits for the four event panels to show the expected colours; the others call the form's private
''' update check by reflection and inspect the downloaded file and a registry value. The shared
''' constructor's proxy setting points the update requests at port 8631, where one test starts the
''' local file server. Attendre pumps window messages while it polls, so colour changes queued for
''' the form's thread get applied.
''' </summary>
Public Class MainFrmTests
    Shared Sub New()
        ' Points the update download at the stand-in server, as the README's start command does.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:8631")
    End Sub

    Private Shared Function NouveauDossier() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Private Shared Function Panneaux(form As Main_Frm) As String
        ' Colour names are joined in the fixed order Changed, Created, Renamed, Deleted, so a lit
        ' Created panel alone reads "Black,Lime,Black,Black".
        Return String.Join(",", From nom In {"Changed_Lbl", "Created_Lbl", "Renamed_Lbl", "Deleted_Lbl"} Select form.Controls(nom).BackColor.Name)
    End Function

    Private Shared Sub Attendre(form As Main_Frm, attendu As String)
        Dim limite As Date = Date.Now.AddSeconds(10)
        ' Polls for up to 10 seconds; on timeout the loop ends and the assertion reports the last
        ' colours seen.
        Do While Panneaux(form) <> attendu AndAlso Date.Now < limite
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(attendu, Panneaux(form))
    End Sub

    ' Runs CreaUpdate then UpdateVerif, as Load does, with "temp" set to a fresh folder; returns
    ' the path of the downloaded file.
    Private Shared Function VerifierAuDemarrage() As String
        Dim temp As String = NouveauDossier()
        ' The returned path assumes the download lands in this folder, so a fresh folder keeps
        ' earlier runs' files out of the checks.
        Environment.SetEnvironmentVariable("temp", temp)
        Dim form As New Main_Frm()
        ' On a worker thread, a method that blocks makes Wait return False after 30 seconds and
        ' fails the test with that message, instead of hanging it.
        Dim verif As Task = Task.Run(Sub()
                                         For Each nom As String In {"CreaUpdate", "UpdateVerif"}
                                             GetType(Main_Frm).GetMethod(nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
                                         Next
                                     End Sub)
        Assert.True(verif.Wait(30000), "an update question is waiting for an answer")
        Return Path.Combine(temp, "updatSurveyColor.ini")
    End Function

    <Fact>
    Public Sub Watch_LightsEachEventInASubfolder()
        Dim dossier As String = NouveauDossier()
        Dim fichier As String = Path.Combine(Directory.CreateDirectory(Path.Combine(dossier, "sous")).FullName, "a.txt")
        Dim form As New Main_Frm()
        ' The test's thread is the form's: the panels must change on it alone.
        Dim poignee As IntPtr = form.Handle
        Dim autreFil As Boolean
        ' Latches True once any colour change of Changed_Lbl runs off the form's thread.
        AddHandler form.Controls("Changed_Lbl").BackColorChanged, Sub() autreFil = autreFil OrElse form.InvokeRequired
        form.Watch(dossier)
        File.Create(fichier).Close()
        ' Each step expects the previous panel back to Black and only its own lit.
        Attendre(form, "Black,Lime,Black,Black")
        File.AppendAllText(fichier, "x")
        Attendre(form, "Orange,Black,Black,Black")
        ' Mono's File.Move links and unlinks; mv renames, as a user's rename does.
        Process.Start("mv", fichier & " " & fichier & ".bak").WaitForExit()
        Attendre(form, "Black,Black,Yellow,Black")
        File.Delete(fichier & ".bak")
        Attendre(form, "Black,Black,Black,Red")
        Assert.False(autreFil, "a panel changed from the watcher's thread")
    End Sub

    <Fact>
    Public Sub UpdateVerif_SameNumberOrNoNumberOnServer_AsksNothing()
        Dim serveur As String = NouveauDossier()
        ' The file sits under 2013 so that the request path maps onto it in the served folder.
        Dim surServeur As String = Path.Combine(Directory.CreateDirectory(Path.Combine(serveur, "2013")).FullName, "updatSurveyColor.ini")
        File.WriteAllText(surServeur, "0")
        Dim stub As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe")
        Using processus As Process = Process.Start("mono", """" & stub & """ """ & serveur & """ 8631")
            Try
                Dim limite As Date = Date.Now.AddSeconds(20)
                ' Retries every 100 ms until the server accepts. After 20 seconds the filter turns
                ' False and the SocketException fails the test.
                Do
                    Try
                        Using client As New Net.Sockets.TcpClient("127.0.0.1", 8631)
                        End Using
                        Exit Do
                    Catch ex As Net.Sockets.SocketException When Date.Now < limite
                        Threading.Thread.Sleep(100)
                    End Try
                Loop
                Dim fichier As String = VerifierAuDemarrage()
                ' A server number of "0" leaves VerifUpdate at "0", and the download holds the
                ' server's text.
                Assert.Equal("0", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\SurveyColor", "VerifUpdate", Nothing))
                Assert.Equal("0", File.ReadAllText(fichier))
                ' Text that is not a number fails the check quietly, as no server does.
                File.WriteAllText(surServeur, "abc")
                Assert.Equal(0L, New FileInfo(VerifierAuDemarrage()).Length)
            Finally
                ' Killed in Finally so the server never keeps port 8631 after a failed assertion.
                processus.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UpdateVerif_NoServer_LeavesAnEmptyFile()
        ' With no server on port 8631, the check leaves an empty file.
        Dim fichier As String = VerifierAuDemarrage()
        Assert.Equal(0L, New FileInfo(fichier).Length)
    End Sub
End Class
