' Watches a folder chosen at startup, including its subfolders, and shows the latest kind of
' change by colouring one of four labels while the other three turn black. Before asking for the
' folder, the load handler writes a reference update number to the current user's registry. It
' then compares that number with one downloaded into the temp folder and offers to open the update
' page when the two differ. Double-clicking the form repeats this check on demand, double-clicking
' any label ends the program, and dragging with the left button moves the window.
Imports System.IO
Public Class Main_Frm
    Dim FolderTemp As String = Environment.GetEnvironmentVariable("temp")
    Dim mouseOffset As Point
    ''' <summary>
    ''' Written to the registry at every start. With "0", any downloaded number other than 0 counts
    ''' as an available update.
    ''' </summary>
    Private VersionUpdt As String = "0"
    Private NameSoft As String = "SurveyColor"
    Private AdressFihUpdt As String = "http://updates.example/2013/updatSurveyColor.ini"
    Private NameFihUpdtSave As String = "updatSurveyColor.ini"
    Private SiteUpdt As String = "http://updates.example/?page_id=42"
    ''' <summary>
    ''' Holds the downloaded number after conversion and is shared by both update checks.
    ''' </summary>
    Private VerifUpdateWeb As Integer
    Private Sub Main_Frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CreaUpdate runs first so that the registry value UpdateVerif reads exists and equals
        ' VersionUpdt.
        CreaUpdate()
        UpdateVerif()
        Dim FolderToWatch As Object
        ' The program ends here unless the entered text names an existing directory.
        FolderToWatch = InputBox("Direction à surveiller", "SurveyColor", "c:\")
        If FolderToWatch Is "" Then
            End
        End If
        If Not Directory.Exists(FolderToWatch) Then
            MsgBox("Dossier introuvable : " & FolderToWatch, vbExclamation)
            End
        End If
        ' All four labels stay black until the first file system event arrives.
        Changed_Lbl.BackColor = Color.Black
        Created_Lbl.BackColor = Color.Black
        Renamed_Lbl.BackColor = Color.Black
        Deleted_Lbl.BackColor = Color.Black
        Watch(FolderToWatch)
    End Sub
    Private Sub Main_Frm_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Stores the click point negated, in form coordinates, so MouseMove can place the form's
        ' corner that far from the cursor.
        mouseOffset = New Point(-e.X, -e.Y)
    End Sub
    Private Sub Main_Frm_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If (e.Button = MouseButtons.Left) Then
            Dim mousePos As Point = Control.MousePosition
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            ' Example: a click at (10, 5) followed by the cursor at screen (300, 200) gives a
            ' location of (290, 195), which keeps the clicked point under the cursor.
            Location = mousePos
        End If
    End Sub
    Public Sub Watch(ByVal sPath As String, Optional ByVal sFilter As String = "*.*")
        ' Create a new FileSystemWatcher object
        Dim fsWatcher As System.IO.FileSystemWatcher = New System.IO.FileSystemWatcher(sPath, sFilter)
        ' Watch for Changed event
        AddHandler fsWatcher.Changed, AddressOf OnChanged
        ' Watch for Created event
        AddHandler fsWatcher.Created, AddressOf OnCreated
        ' Watch for Renamed event
        AddHandler fsWatcher.Renamed, AddressOf OnRenamed
        ' Watch for Deleted event
        AddHandler fsWatcher.Deleted, AddressOf OnDeleted
        ' Watch for Error event
        AddHandler fsWatcher.Error, AddressOf OnError
        ' Changes inside subfolders light the labels too.
        fsWatcher.IncludeSubdirectories = True
        ' Raise the events on the form's thread, which alone may change the panels
        fsWatcher.SynchronizingObject = Me
        ' Start watching
        fsWatcher.EnableRaisingEvents = True
    End Sub
    ''' <summary>
    ''' Each handler sets all four labels, so only the label for the most recent event keeps its
    ''' colour.
    ''' </summary>
    Public Sub OnChanged(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Changed_Lbl.BackColor = Color.Orange
        Created_Lbl.BackColor = Color.Black
        Renamed_Lbl.BackColor = Color.Black
        Deleted_Lbl.BackColor = Color.Black
    End Sub
    Public Sub OnCreated(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Changed_Lbl.BackColor = Color.Black
        Created_Lbl.BackColor = Color.Lime
        Renamed_Lbl.BackColor = Color.Black
        Deleted_Lbl.BackColor = Color.Black
    End Sub
    Public Sub OnDeleted(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Changed_Lbl.BackColor = Color.Black
        Created_Lbl.BackColor = Color.Black
        Renamed_Lbl.BackColor = Color.Black
        Deleted_Lbl.BackColor = Color.Red
    End Sub
    Public Sub OnRenamed(ByVal source As Object, ByVal e As RenamedEventArgs)
        Changed_Lbl.BackColor = Color.Black
        Created_Lbl.BackColor = Color.Black
        Renamed_Lbl.BackColor = Color.Yellow
        Deleted_Lbl.BackColor = Color.Black
    End Sub
    Private Sub All_Lbl_DoubleClick(sender As Object, e As EventArgs) Handles Created_Lbl.DoubleClick, Changed_Lbl.DoubleClick, Renamed_Lbl.DoubleClick, Deleted_Lbl.DoubleClick
        End
    End Sub
    Private Sub CreaUpdate()
        Try
            Dim RegKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the key if it already exists. Any failure is swallowed, and the
            ' later comparison then uses whatever value is already stored.
            RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & NameSoft)
            RegKey.SetValue("VerifUpdate", VersionUpdt, Microsoft.Win32.RegistryValueKind.String)
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub UpdateVerif()
        ' Deleting the previous copy first means a failed download cannot leave an old number
        ' behind to be read.
        If File.Exists(FolderTemp & "\" & NameFihUpdtSave) = True Then
            Kill(FolderTemp & "\" & NameFihUpdtSave)
        End If
        Try
            My.Computer.Network.DownloadFile(AdressFihUpdt, FolderTemp & "\" & NameFihUpdtSave)
            Dim fileReader As StreamReader
            fileReader = New StreamReader(FolderTemp & "\" & NameFihUpdtSave, System.Text.Encoding.Default)
            Dim VerifUpdateText As String = fileReader.ReadToEnd
            fileReader.Close()
            ' The downloaded text is converted to Integer on assignment, once the file is closed;
            ' text that is not a whole number throws and ends in the Catch below.
            VerifUpdateWeb = VerifUpdateText
            Dim VerifUpdateSave As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & NameSoft, "VerifUpdate", Nothing)
            ' The stored text is converted for the numeric comparison. For example, a downloaded
            ' "3" against a stored "0" differs and announces an update, while a downloaded "0"
            ' stays silent.
            If VerifUpdateWeb = VerifUpdateSave Then
            Else
                AnnonceUpdate()
            End If
        Catch ex As Exception
            ' On any failure, such as no network or non-numeric content, an empty file is left in
            ' the temp folder and no message appears.
            File.Create(FolderTemp & "\" & NameFihUpdtSave).Close()
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as UpdateVerif but also reports when no update exists; it runs when
    ''' the form itself is double-clicked.
    ''' </summary>
    Private Sub UpdateVerifClik() Handles Me.DoubleClick
        If File.Exists(FolderTemp & "\" & NameFihUpdtSave) = True Then
            Kill(FolderTemp & "\" & NameFihUpdtSave)
        End If
        Try
            My.Computer.Network.DownloadFile(AdressFihUpdt, FolderTemp & "\" & NameFihUpdtSave)
            Dim fileReader As StreamReader
            fileReader = New StreamReader(FolderTemp & "\" & NameFihUpdtSave, System.Text.Encoding.Default)
            Dim VerifUpdateText As String = fileReader.ReadToEnd
            fileReader.Close()
            VerifUpdateWeb = VerifUpdateText
            Dim VerifUpdateSave As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & NameSoft, "VerifUpdate", Nothing)
            If VerifUpdateWeb = VerifUpdateSave Then
                MsgBox("Aucune mise à jour disponible", vbInformation)
            Else
                AnnonceUpdate()
            End If
        Catch ex As Exception
            File.Create(FolderTemp & "\" & NameFihUpdtSave).Close()
        End Try
    End Sub
    Private Sub AnnonceUpdate()
        Dim LeRep As DialogResult
        LeRep = MessageBox.Show("Une mise à jour pour " & NameSoft & " est diponible voulez-vous la télécharger ?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Select Case LeRep
            Case Windows.Forms.DialogResult.Yes
                Try
                    ' Opens the update page and ends the program only if that start succeeds.
                    ' Answering No, or a failed start, returns to watching.
                    System.Diagnostics.Process.Start(SiteUpdt)
                    End
                Catch ex As Exception
                End Try
            Case Windows.Forms.DialogResult.No
        End Select
    End Sub
    Public Sub OnError(ByVal source As Object, ByVal e As ErrorEventArgs)
    End Sub
End Class
