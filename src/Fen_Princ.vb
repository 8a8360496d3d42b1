Imports Microsoft.Win32
Imports System.IO
Imports System.Net.WebRequest
Imports System.Math
Imports IWshRuntimeLibrary
Imports System.IO.Packaging
''' <summary>
''' Windows Forms window that lists the games registered under the GameUX registry key for the
''' identified SID. It shows one game's details and lets games be added, edited or deleted, exported
''' to a zip package or filled in from one.
''' </summary>
Public Class Fen_Princ
    ''' <summary>
    ''' Name of the first subkey found by Identifier_SID; it becomes the last segment of
    ''' gsCheminRegistre.
    ''' </summary>
    Public gsSID_Identifie As String
    ''' <summary>
    ''' Path under HKEY_LOCAL_MACHINE whose subkeys are the games, one key per game ID.
    ''' </summary>
    Public gsCheminRegistre As String
    ''' <summary>
    ''' Folder where picked box art images are copied, each named after the game ID plus the image's
    ''' extension.
    ''' </summary>
    Public gsCheminBoxArt As String
    ''' <summary>
    ''' Folder holding one subfolder per game ID, which contains the PlayTasks\0\Play.lnk shortcut.
    ''' </summary>
    Public gsCheminRepJeux As String
    Public gbImageModifié As Boolean
    ''' <summary>
    ''' Working folder next to the executable, used for package files and extracted zip contents.
    ''' </summary>
    Public gsRepertoireComplet As String
    ''' <summary>
    ''' Image path or URL currently shown; it is compared with gsimageoriginale to decide whether
    ''' box art is copied and the BoxArt value is rewritten.
    ''' </summary>
    Public gsImageEnCours As String
    ''' <summary>
    ''' BoxArt value as read from the registry when the game was loaded, or Nothing for a new game.
    ''' </summary>
    Public gsimageoriginale As String
    ''' <summary>
    ''' Field separator in package text files, with line breaks on both sides so that ordinary line
    ''' breaks inside a description do not split a field.
    ''' </summary>
    Public sSeparateur As String = vbNewLine + "SEPARATEUR" + vbNewLine

    ''' <summary>
    ''' Order matters: the SID must be found before gsCheminRegistre is built, and Charge_Liste_Jeux
    ''' then opens that path; loading the list selects the first game, which fires
    ''' SelectedIndexChanged and fills the detail fields.
    ''' </summary>
    Private Sub Fen_Princ_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Identifier_SID()
        gsCheminRegistre = "SOFTWARE\Microsoft\Windows\CurrentVersion\GameUX\" & gsSID_Identifie
        CreerRepertoires()
        gsRepertoireComplet = Application.StartupPath & "\Fichiers"
        Champs_Droitactifs(0)
        Charger_les_Genres()
        Charge_Liste_Jeux()
    End Sub

    ''' <summary>
    ''' Switches to edit mode when ouiounon = 1 and to browse mode for any other value. In edit mode
    ''' the fields become writable and only Valider, Annuler and package loading are offered; the
    ''' game list is disabled so that a selection change cannot call ChargeInfoJeu and overwrite the
    ''' fields being edited.
    ''' </summary>
    Public Sub Champs_Droitactifs(ByVal ouiounon)
        If ouiounon = 1 Then
            SAI_NomduJeu.ReadOnly = False
            SAI_ExecduJeu.ReadOnly = False
            SAI_DescduJeu.ReadOnly = False
            SAI_Dev.ReadOnly = False
            SAI_URLDev.ReadOnly = False
            SAI_Editeur.ReadOnly = False
            SAI_URLEditeur.ReadOnly = False
            SAI_DateSortie.ReadOnly = False
            COMBO_Genre.Enabled = True
            IMG_Jeu.Enabled = True
            BTN_Explorateur.Enabled = True
            BTN_Chargerpackage.Enabled = True
            BTN_Chargerpackage.Show()
            Table_Jeux.Enabled = False
            BTN_AjouterJeu.Enabled = False
            BTN_AjouterJeu.Hide()
            BTN_ModifierJeu.Enabled = False
            BTN_ModifierJeu.Hide()
            Btn_SupprimerJeu.Enabled = False
            Btn_SupprimerJeu.Hide()
            BTN_Valider.Enabled = True
            BTN_Valider.Show()
            BTN_Annuler.Enabled = True
            BTN_Annuler.Show()
            BTN_SauverPackage.Enabled = False
            BTN_SauverPackage.Hide()
            BTN_Raffraichir.Enabled = False
            BTN_Raffraichir.Hide()
        Else
            SAI_NomduJeu.ReadOnly = True
            SAI_ExecduJeu.ReadOnly = True
            SAI_DescduJeu.ReadOnly = True
            SAI_Dev.ReadOnly = True
            SAI_URLDev.ReadOnly = True
            SAI_Editeur.ReadOnly = True
            SAI_URLEditeur.ReadOnly = True
            SAI_DateSortie.ReadOnly = True
            COMBO_Genre.Enabled = False
            IMG_Jeu.Enabled = False
            BTN_Explorateur.Enabled = False
            BTN_Chargerpackage.Enabled = False
            BTN_Chargerpackage.Hide()
            Table_Jeux.Enabled = True
            BTN_AjouterJeu.Enabled = True
            BTN_AjouterJeu.Show()
            BTN_ModifierJeu.Enabled = True
            BTN_ModifierJeu.Show()
            Btn_SupprimerJeu.Enabled = True
            Btn_SupprimerJeu.Show()
            BTN_Valider.Enabled = False
            BTN_Valider.Hide()
            BTN_Annuler.Enabled = False
            BTN_Annuler.Hide()
            BTN_SauverPackage.Enabled = True
            BTN_SauverPackage.Show()
            BTN_Raffraichir.Enabled = True
            BTN_Raffraichir.Show()
        End If
    End Sub

    ''' <summary>
    ''' Takes the first subkey name under that HKEY_CURRENT_USER key as the SID; when there are
    ''' several subkeys, only index 0 is used.
    ''' </summary>
    Public Sub Identifier_SID()
        Dim users As String = "SOFTWARE\Microsoft\Protected Storage System Provider"
        Dim sid As Object = My.Computer.Registry.CurrentUser.OpenSubKey(users).GetSubKeyNames()
        Me.gsSID_Identifie = sid(0)
    End Sub

    ''' <summary>
    ''' Creates the box art folder under the user profile and the Fichiers working folder;
    ''' CreateDirectory does nothing for folders that already exist, so this runs on every start.
    ''' </summary>
    Public Sub CreerRepertoires()
        Dim gsRepertoireUsers As String = System.Environment.GetEnvironmentVariable("USERPROFILE")
        ''impossible de stocker les fichier dans un répertoire genre "\WINDOWS\system32". Il faut stocker dans "C:\Users\[UTILISATEUR]\"
        My.Computer.FileSystem.CreateDirectory(gsRepertoireUsers & "\AppData\Local\Microsoft\Windows\GameExplorer\GamesBoxArt\")
        My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\Fichiers\")
        gsCheminBoxArt = gsRepertoireUsers & "\AppData\Local\Microsoft\Windows\GameExplorer\GamesBoxArt"
        gsCheminRepJeux = gsRepertoireUsers & "\AppData\Local\Microsoft\Windows\GameExplorer"
    End Sub

    ''' <summary>
    ''' Fills the genre combo box from Genres.txt, one genre per line. If the file is missing, five
    ''' default genres are written to it first, so editing that file changes the list on the next
    ''' start.
    ''' </summary>
    Private Sub Charger_les_Genres()
        COMBO_Genre.Items.Clear()
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\Genres.txt") = False Then
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\Genres.txt", "Aventure" & vbNewLine & "Action" & vbNewLine & "Strategie" & vbNewLine & "FPS" & vbNewLine & "RPG", True)
        End If
        Dim Lignes As String() = IO.File.ReadAllLines(Application.StartupPath & "\Genres.txt")
        For Each sGenre As String In Lignes
            COMBO_Genre.Items.Add(sGenre)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the list with one row per subkey of the GameUX key: column 0 holds the Title value
    ''' and column 1 holds the subkey name, which is the ID that ChargeInfoJeu and the delete button
    ''' read back.
    ''' </summary>
    Private Sub Charge_Liste_Jeux()
        Dim listeitem As ListViewItem
        Dim ListeJeux As String()
        Dim Subkeyjeudupc As RegistryKey
        Dim cleregistre As RegistryKey
        Dim tableauinfos(2) As String
        Table_Jeux.Items.Clear()
        cleregistre = Registry.LocalMachine.OpenSubKey(gsCheminRegistre, True)
        ListeJeux = cleregistre.GetSubKeyNames
        For Each jeu As String In ListeJeux
            Subkeyjeudupc = cleregistre.OpenSubKey(jeu)
            tableauinfos(0) = Subkeyjeudupc.GetValue("Title")
            Subkeyjeudupc.Close()
            tableauinfos(1) = jeu
            listeitem = New ListViewItem(tableauinfos)
            Table_Jeux.Items.Add(listeitem)
        Next
        cleregistre.Close()
        ' With no games, nothing is selected and the detail fields keep their current content.
        If Table_Jeux.Items.Count < 1 Then
            Exit Sub
        End If
        ' Selecting the first row raises SelectedIndexChanged, which loads that game's details.
        Table_Jeux.Focus()
        Table_Jeux.Items(0).Focused = True
        Table_Jeux.Items(0).Selected = True
    End Sub

    ''' <summary>
    ''' Clears the fields, then reads each stored value of the game's key into its matching field.
    ''' </summary>
    Public Sub ChargeInfoJeu(ByVal sIDduJeu)
        '*********************************************Charge les caractéristiques du jeux****************
        EffacerChamps()
        Dim cleregistre As RegistryKey
        Dim sImage As String
        cleregistre = Registry.LocalMachine.OpenSubKey(gsCheminRegistre & "\" & sIDduJeu, True)
        SAI_NomduJeu.Text = cleregistre.GetValue("Title")
        SAI_ExecduJeu.Text = cleregistre.GetValue("AppExePath")
        SAI_IDJeu.Text = sIDduJeu
        SAI_DescduJeu.Text = cleregistre.GetValue("Description")
        SAI_Dev.Text = cleregistre.GetValue("DeveloperName")
        SAI_URLDev.Text = cleregistre.GetValue("DeveloperUrl")
        SAI_Editeur.Text = cleregistre.GetValue("PublisherName")
        SAI_URLEditeur.Text = cleregistre.GetValue("PublisherUrl")
        SAI_DateSortie.Text = cleregistre.GetValue("ReleaseDate")
        sImage = cleregistre.GetValue("BoxArt")
        ' Both fields get the stored value, so the image counts as unchanged until the user picks
        ' another one.
        gsImageEnCours = sImage
        gsimageoriginale = gsImageEnCours
        ' Like with no wildcard is a plain comparison, so this matches any value whose first four
        ' characters, lower-cased, are "http", https URLs included; the image is then downloaded
        ' from that URL.
        If Strings.Left(sImage, 4).ToLower Like "http" Then
            Using reponse = Create(sImage).GetResponse()
                IMG_Jeu.Image = Image.FromStream(reponse.GetResponseStream())
            End Using
        ElseIf sImage = Nothing Then
            IMG_Jeu.Image = My.Resources.croix_rouge
        ElseIf My.Computer.FileSystem.FileExists(sImage) Then
            Using chargementOK As New FileStream(sImage, FileMode.Open)
                IMG_Jeu.Image = Image.FromStream(chargementOK)
            End Using
        Else
            IMG_Jeu.Image = My.Resources.croix_rouge
        End If

        COMBO_Genre.Text = cleregistre.GetValue("Genre")
        cleregistre.Close()


    End Sub

    ''' <summary>
    ''' Empties every text field and shows the red cross placeholder; the genre combo box and the
    ''' image path fields are left as they are.
    ''' </summary>
    Private Sub EffacerChamps()
        ''EffaceChamps et met une croix rouge
        SAI_NomduJeu.Clear()
        SAI_ExecduJeu.Clear()
        SAI_DescduJeu.Clear()
        SAI_Dev.Clear()
        SAI_URLDev.Clear()
        SAI_Editeur.Clear()
        SAI_URLEditeur.Clear()
        SAI_IDJeu.Clear()
        SAI_DateSortie.Clear()
        IMG_Jeu.Image = My.Resources.croix_rouge
    End Sub

    ''' <summary>
    ''' Double-clicking a game enters edit mode on the details that SelectedIndexChanged has already
    ''' loaded.
    ''' </summary>
    Private Sub Table_Jeux_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Table_Jeux.DoubleClick
        If Table_Jeux.SelectedItems.Count > 0 Then
            Champs_Droitactifs(1)
            SAI_NomduJeu.Focus()
        End If
    End Sub

    Private Sub Table_Jeux_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Table_Jeux.SelectedIndexChanged
        '**************Affiche les détails du jeu sur la fenêtre principale
        If Table_Jeux.SelectedItems.Count > 0 Then
            ChargeInfoJeu(Table_Jeux.SelectedItems(0).SubItems(1).Text)
        End If
    End Sub

    ''' <summary>
    ''' New game: clearing SAI_IDJeu makes Valider generate a fresh ID, and setting both image
    ''' fields to Nothing makes any picked image count as changed.
    ''' </summary>
    Private Sub BTN_AjouterJeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_AjouterJeu.Click
        Champs_Droitactifs(1)
        EffacerChamps()
        gsImageEnCours = Nothing
        gsimageoriginale = Nothing
        SAI_NomduJeu.Focus()
    End Sub

    ''' <summary>
    ''' Editing keeps SAI_IDJeu, so Valider rewrites the existing key instead of creating a new one.
    ''' </summary>
    Private Sub BTN_ModifierJeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ModifierJeu.Click
        If Table_Jeux.SelectedItems.Count > 0 Then
            Champs_Droitactifs(1)
            SAI_NomduJeu.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Removes the game's registry key, its box art files and its GameExplorer subfolder, then
    ''' reloads the list.
    ''' </summary>
    Private Sub Btn_SupprimerJeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SupprimerJeu.Click
        ''supprimer Jeu
        If Table_Jeux.SelectedItems.Count <= 0 Then Exit Sub
        If SAI_IDJeu.Text = Nothing Then
            Exit Sub
        End If
        ' The .txt extension is there only so that GetFileNameWithoutExtension yields the bare ID
        ' for matching; every box art file named after the ID is deleted, whatever its extension.
        Dim SimagetoDelete = gsCheminBoxArt & "\" & SAI_IDJeu.Text & ".txt"
        ' CreateSubKey opens the existing parent key with write access, which DeleteSubKey needs.
        Dim cleduJeu_a_supprimer As RegistryKey = Registry.LocalMachine.CreateSubKey(gsCheminRegistre, RegistryKeyPermissionCheck.ReadWriteSubTree)
        cleduJeu_a_supprimer.DeleteSubKey(SAI_IDJeu.Text)

        'supprime l'image de la box présente dans C:\Users\...\AppData\Local\Microsoft\Windows\GameExplorer\GamesBoxArt\
        For Each imageafantouiller In My.Computer.FileSystem.GetFiles(gsCheminBoxArt)
            If System.IO.Path.GetFileNameWithoutExtension(imageafantouiller) = System.IO.Path.GetFileNameWithoutExtension(SimagetoDelete) Then My.Computer.FileSystem.DeleteFile(imageafantouiller)
        Next imageafantouiller


        ' Removes the folder holding Play.lnk together with all its contents, if it exists.
        Dim dossierJeuASupprimer As String = gsCheminRepJeux & "\" & SAI_IDJeu.Text
        If My.Computer.FileSystem.DirectoryExists(dossierJeuASupprimer) Then My.Computer.FileSystem.DeleteDirectory(dossierJeuASupprimer, FileIO.DeleteDirectoryOption.DeleteAllContents)
        EffacerChamps()
        Charge_Liste_Jeux()
    End Sub

    ''' <summary>
    ''' Lets the user pick an image. FileName is cleared first, so cancelling leaves it empty and
    ''' nothing changes; the chosen path becomes box art only when Valider is clicked.
    ''' </summary>
    Private Sub IMG_Jeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IMG_Jeu.Click
        OpenFileDialogImage.FileName = Nothing
        OpenFileDialogImage.Title = "Sélectionner l'image du jeu"
        OpenFileDialogImage.Filter = "Images (*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG|Tous les fichiers (*.*)|*.*"
        OpenFileDialogImage.ShowDialog()
        Dim NomImage As String = OpenFileDialogImage.FileName
        If NomImage = Nothing Then Exit Sub
        gsImageEnCours = NomImage
        Using newimage As New FileStream(NomImage, FileMode.Open)
            IMG_Jeu.Image = Image.FromStream(newimage)
        End Using
    End Sub

    ''' <summary>
    ''' Reuses the same dialog to pick the executable; arguments can then be typed after the path,
    ''' and Creations_Raccourcis_et_Images splits them off after ".exe".
    ''' </summary>
    Private Sub BTN_Explorateur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Explorateur.Click
        OpenFileDialogImage.FileName = Nothing
        OpenFileDialogImage.Title = "Sélectionner l'exécutable du jeu"
        OpenFileDialogImage.Filter = "Programmes (*.EXE;*.BAT)|*.EXE;*.BAT|Tous les fichiers (*.*)|*.*"
        OpenFileDialogImage.ShowDialog()
        Dim NomExec As String = OpenFileDialogImage.FileName
        If NomExec = Nothing Then Exit Sub
        SAI_ExecduJeu.Text = NomExec
    End Sub

    ''' <summary>
    ''' Saves the edit. Order matters: an ID must exist before the shortcut, the image copy and the
    ''' registry key, which are all named after it, and EffacerFichiersTempo reads SAI_IDJeu, so it
    ''' must run before EffacerChamps clears that field.
    ''' </summary>
    Private Sub BTN_Valider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Valider.Click
        If SAI_ExecduJeu.Text = Nothing Then
            MsgBox("Vous devez entrer le chemin de l'exécutable")
        Else
            If SAI_IDJeu.Text = Nothing Then GenererIDjeux()
            Creations_Raccourcis_et_Images()
            Creation_ou_modification_Registre(SAI_IDJeu.Text)
            Champs_Droitactifs(0)
            EffacerFichiersTempo()
            EffacerChamps()
            Charge_Liste_Jeux()
        End If
    End Sub

    ''' <summary>
    ''' Deletes files in Fichiers named after the ID without braces, that is, the copies left by
    ''' package export or import; for example, ID "{x}" removes Fichiers\x.txt and Fichiers\x.png.
    ''' </summary>
    Private Sub EffacerFichiersTempo()
        Dim IDSanscrochet = SAI_IDJeu.Text.Replace("{", "").Replace("}", "")
        For Each tempo In My.Computer.FileSystem.GetFiles(gsRepertoireComplet)
            If System.IO.Path.GetFileNameWithoutExtension(tempo) = IDSanscrochet Then My.Computer.FileSystem.DeleteFile(tempo)
        Next tempo
    End Sub

    ''' <summary>
    ''' Leaves edit mode with the same cleanup as Valider but writes nothing; the list reload
    ''' reselects the first game.
    ''' </summary>
    Private Sub BTN_Annuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Annuler.Click
        Champs_Droitactifs(0)
        EffacerFichiersTempo()
        EffacerChamps()
        Charge_Liste_Jeux()
    End Sub

    ''' <summary>
    ''' Builds an ID shaped like a GUID, in groups of 8-4-4-4-12 characters, from the current date
    ''' and time and from character-code sums of the name and the executable text.
    ''' </summary>
    Private Sub GenererIDjeux()
        Dim ValeurPoidsNom As Integer = 0
        Dim ValeurPoidsExe As Integer = 0
        ' Sum of character codes; an empty name gives 0.
        For i As Integer = 0 To SAI_NomduJeu.Text.Length - 1
            ValeurPoidsNom += Asc(SAI_NomduJeu.Text(i))
        Next i
        For i As Integer = 0 To SAI_ExecduJeu.Text.Length - 1
            ValeurPoidsExe += Asc(SAI_ExecduJeu.Text(i))
        Next i
        ' The fixed pattern with invariant culture keeps the positions used below stable: 0-1 day,
        ' 3-4 month, 6-9 year, 11-12 hour, 14-15 minute, 17-18 second.
        Dim sDateHeure As String = Date.Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        ' For example, 14:07:09 gives "1407".
        Dim sHeureMinute As String = sDateHeure(11) & sDateHeure(12) & sDateHeure(14) & sDateHeure(15)
        ' Example: name "AB" sums to 65+66=131, formatted as "0131"; a sum over 9999, such as
        ' 12345, has five digits, and the next line keeps the first four, "1234".
        Dim PoidNom As String = Format(ValeurPoidsNom, "0000")
        PoidNom = PoidNom(0) & PoidNom(1) & PoidNom(2) & PoidNom(3)
        Dim PoidExecutable As String = Format(ValeurPoidsExe, "0000")
        PoidExecutable = PoidExecutable(0) & PoidExecutable(1) & PoidExecutable(2) & PoidExecutable(3)

        ' Eight time-derived digits plus "AAAA" make 12 characters; at 14:07:09 this gives
        ' "907040", then the two day digits, then "AAAA".
        Dim sDernierGroupe As String = sDateHeure(18) & sDateHeure(17) & sDateHeure(15) & sDateHeure(14) & sDateHeure(12) & sDateHeure(14) & sDateHeure(0) & sDateHeure(1) & "AAAA"
        ' Day, month and year digits without slashes, giving 8 characters.
        Dim sJourMoisAnnee As String = sDateHeure(0) & sDateHeure(1) & sDateHeure(3) & sDateHeure(4) & sDateHeure(6) & sDateHeure(7) & sDateHeure(8) & sDateHeure(9)

        'en minuscules, comme le registre de Mono rend les noms de clés
        SAI_IDJeu.Text = LCase("{" & sJourMoisAnnee & "-" & sHeureMinute & "-" & PoidNom & "-" & PoidExecutable & "-" & sDernierGroupe & "}")
    End Sub

    ''' <summary>
    ''' Copies a newly picked local image into the box art folder, then recreates the Play.lnk
    ''' shortcut that launches the game.
    ''' </summary>
    Private Sub Creations_Raccourcis_et_Images()
        If gsImageEnCours <> gsimageoriginale Then
            ' URLs are not copied, and Nothing means no image was picked.
            If Not Strings.Left(gsImageEnCours, 4).ToLower Like "http" And gsImageEnCours <> Nothing Then
                Dim sTypeImage = System.IO.Path.GetExtension(gsImageEnCours)
                ''copie l'image, écrase la précédente(true)
                My.Computer.FileSystem.CopyFile(gsImageEnCours, gsCheminBoxArt & "\" & SAI_IDJeu.Text & sTypeImage, True)
            End If
        End If
        'crée le répertoire
        Dim sDossierAcreerPlayTasks = gsCheminRepJeux & "\" & SAI_IDJeu.Text & "\PlayTasks\0\"
        My.Computer.FileSystem.CreateDirectory(sDossierAcreerPlayTasks)
        'Sépare le chemin de l'exe et les arguments
        Dim WshShell As New WshShell
        ' 1-based position of the first ".exe", or 0 if it is absent.
        Dim position As Integer = InStr(SAI_ExecduJeu.Text.ToLower, ".exe")
        Dim sChemin As String
        Dim sArguments As String

        ' Without ".exe", the whole text becomes the target and there are no arguments.
        If position = 0 Or position = Nothing Or position = SAI_ExecduJeu.Text.Length + 3 Then
            sChemin = SAI_ExecduJeu.Text
            sArguments = ""
        Else
            ' Example: "C:\G\g.exe -w" has ".exe" at position 7, so the target is the first 10
            ' characters, "C:\G\g.exe", and the arguments are the last 13-7-3=3 characters, " -w";
            ' a path ending in ".exe" leaves zero characters of arguments.
            sChemin = Strings.Left(SAI_ExecduJeu.Text, position + 3)
            sArguments = Strings.Right(SAI_ExecduJeu.Text, SAI_ExecduJeu.Text.Length - position - 3)
        End If

        ' The old shortcut is removed first so that no stale file is kept.
        If My.Computer.FileSystem.FileExists(sDossierAcreerPlayTasks & "Play.lnk") Then My.Computer.FileSystem.DeleteFile(sDossierAcreerPlayTasks & "Play.lnk")
        Dim objShortcut As WshShortcut = CType(WshShell.CreateShortcut(sDossierAcreerPlayTasks & "Play.lnk"), WshShortcut)
        With objShortcut
            ' The icon is the executable's first icon, and the working directory is the
            ' executable's folder.
            .TargetPath = sChemin
            .WindowStyle = 1
            .IconLocation = sChemin & ",0"
            .Arguments = sArguments
            .WorkingDirectory = IO.Path.GetDirectoryName(sChemin)
            .Save()
        End With
        WshShell = Nothing
        objShortcut = Nothing
    End Sub

    ''' <summary>
    ''' Creates the game's key under gsCheminRegistre, or opens it if it already exists, then writes
    ''' the form's values.
    ''' </summary>
    Private Sub Creation_ou_modification_Registre(ByVal IDClefRegistre)
        Dim clefjeu As RegistryKey = Registry.LocalMachine.CreateSubKey(gsCheminRegistre & "\" & IDClefRegistre, RegistryKeyPermissionCheck.ReadWriteSubTree)
        ' A key with fewer than four values is treated as new and receives the fixed install
        ' values; existing games keep theirs.
        If clefjeu.ValueCount < 4 Then
            clefjeu.SetValue("ConfigInstallType", "3", RegistryValueKind.String)
            clefjeu.SetValue("ApplicationId", "{4046ee27-a9d0-4d1a-a9f2-65065d990678}", RegistryValueKind.String)
            clefjeu.SetValue("WMGameId", "b1f45e67-3487-4341-9657-192fd5b3ffb7", RegistryValueKind.String)
            clefjeu.SetValue("ConfigGDFBinaryPath", "C:\Windows\system32\GameUXLegacyGDFs.dll", RegistryValueKind.String)
        End If

        clefjeu.SetValue("AppExePath", SAI_ExecduJeu.Text, RegistryValueKind.String)
        clefjeu.SetValue("ConfigApplicationPath", System.IO.Path.GetDirectoryName(SAI_ExecduJeu.Text), RegistryValueKind.String)
        clefjeu.SetValue("Title", SAI_NomduJeu.Text, RegistryValueKind.String)
        clefjeu.SetValue("ReleaseDate", SAI_DateSortie.Text, RegistryValueKind.String)
        clefjeu.SetValue("DeveloperName", SAI_Dev.Text, RegistryValueKind.String)
        clefjeu.SetValue("PublisherName", SAI_Editeur.Text, RegistryValueKind.String)
        clefjeu.SetValue("DeveloperUrl", SAI_URLDev.Text, RegistryValueKind.String)
        clefjeu.SetValue("PublisherUrl", SAI_URLEditeur.Text, RegistryValueKind.String)
        clefjeu.SetValue("Description", SAI_DescduJeu.Text, RegistryValueKind.String)
        clefjeu.SetValue("Genre", COMBO_Genre.Text, RegistryValueKind.String)
        ' BoxArt is rewritten only when another image was picked, and it points at the copy made
        ' by Creations_Raccourcis_et_Images under the same ID and extension.
        If gsImageEnCours <> gsimageoriginale Then clefjeu.SetValue("BoxArt", gsCheminBoxArt & "\" & SAI_IDJeu.Text & System.IO.Path.GetExtension(gsImageEnCours), RegistryValueKind.String)
        ' Both refresh values are written as fixed QWord numbers on every save.
        clefjeu.SetValue("TimeToRefreshBasicData", "135353896174274683", RegistryValueKind.QWord)
        clefjeu.SetValue("TimeToRefreshBoxArt", "135353896174274683", RegistryValueKind.QWord)
    End Sub

    ''' <summary>
    ''' Exports the game shown as a zip package in Fichiers. The package holds a text file of its
    ''' fields and, for a local image, a copy of that image; the temporary files are deleted after
    ''' zipping.
    ''' </summary>
    Private Sub BTN_SauverPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SauverPackage.Click
        Dim IDSanscrochet = SAI_IDJeu.Text.Replace("{", "").Replace("}", "") 'Sans le simbole {}
        ' Both a name and an ID are required.
        If SAI_NomduJeu.Text = Nothing Or SAI_IDJeu.Text = Nothing Then Exit Sub
        '**********Copie l'image dans le répertoire actif*************
        Dim sTypeImage As String = Nothing
        If Not Strings.Left(gsImageEnCours, 4).ToLower Like "http" And gsImageEnCours <> Nothing Then
            sTypeImage = System.IO.Path.GetExtension(gsImageEnCours)
            My.Computer.FileSystem.CopyFile(gsImageEnCours, gsRepertoireComplet & "\" & IDSanscrochet & sTypeImage, True)
        End If
        '**************************************************************
        Dim CheminCompletImage As String
        ' With no local image, the image field in the text file is left empty.
        If sTypeImage = Nothing Then : CheminCompletImage = Nothing : Else : CheminCompletImage = gsRepertoireComplet & "\" & IDSanscrochet & sTypeImage : End If
        Dim CheminCompletTxtAttributs As String = gsRepertoireComplet & "\" & IDSanscrochet & ".txt"
        If My.Computer.FileSystem.FileExists(CheminCompletTxtAttributs) Then My.Computer.FileSystem.DeleteFile(CheminCompletTxtAttributs)

        ' Eleven fields in this order; BTN_Chargerpackage_Click reads them back by index 0 to 10.
        My.Computer.FileSystem.WriteAllText(CheminCompletTxtAttributs, SAI_IDJeu.Text & sSeparateur & SAI_NomduJeu.Text & sSeparateur & SAI_ExecduJeu.Text & sSeparateur & SAI_DescduJeu.Text & sSeparateur & SAI_Dev.Text & sSeparateur & SAI_URLDev.Text & sSeparateur & SAI_Editeur.Text & sSeparateur & SAI_URLEditeur.Text & sSeparateur & COMBO_Genre.Text & sSeparateur & CheminCompletImage & sSeparateur & SAI_DateSortie.Text, True)

        Dim TitreSansDP = SAI_NomduJeu.Text
        ' Colons are not allowed in Windows file names, so they become dashes in the zip name.
        TitreSansDP = Replace(TitreSansDP, ":", "-")
        Dim ZipCompletPath As String = gsRepertoireComplet & "\" & "Edj M - " & TitreSansDP & ".zip"
        ' The old zip is deleted first so that Package.Open starts an empty package instead of
        ' reopening the old one.
        If My.Computer.FileSystem.FileExists(ZipCompletPath) Then My.Computer.FileSystem.DeleteFile(ZipCompletPath)
        Dim zip As Package = System.IO.Packaging.Package.Open(ZipCompletPath, FileMode.OpenOrCreate, FileAccess.ReadWrite)
        If My.Computer.FileSystem.FileExists(CheminCompletImage) Then AddToArchive(zip, CheminCompletImage)
        If My.Computer.FileSystem.FileExists(CheminCompletTxtAttributs) Then AddToArchive(zip, CheminCompletTxtAttributs)
        zip.Close()
        If My.Computer.FileSystem.FileExists(CheminCompletTxtAttributs) Then My.Computer.FileSystem.DeleteFile(CheminCompletTxtAttributs)
        If My.Computer.FileSystem.FileExists(CheminCompletImage) Then My.Computer.FileSystem.DeleteFile(CheminCompletImage)

    End Sub

    ''' <summary>
    ''' Fills the fields from a package made by BTN_SauverPackage_Click; the button is shown only in
    ''' edit mode.
    ''' </summary>
    Private Sub BTN_Chargerpackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Chargerpackage.Click
        OpenFileDialogImage.FileName = Nothing
        OpenFileDialogImage.Title = "Sélectionner le fichier zip du jeu"
        OpenFileDialogImage.Filter = "Fichiers ZIP (*.ZIP)|*.ZIP|Tous les fichiers (*.*)|*.*"
        OpenFileDialogImage.InitialDirectory = gsRepertoireComplet
        OpenFileDialogImage.ShowDialog()
        Dim NomFichierZIP As String = OpenFileDialogImage.FileName
        '***********
        If NomFichierZIP = Nothing Then Exit Sub
        Dim cheminCompletTXT As String = Nothing
        Dim cheminCompletIMG As String = Nothing
        Dim Contenutxt As String = Nothing
        '******************Décompresse le zip**************
        ' Open an existing file as a package.
        Dim zip As System.IO.Packaging.Package
        zip = System.IO.Packaging.Package.Open(NomFichierZIP, FileMode.Open, FileAccess.Read)
        ' Extract contents.
        For Each part As System.IO.Packaging.PackagePart In zip.GetParts
            ' Part URIs look like "/name.txt"; dropping the slashes gives the file name extracted
            ' into Fichiers, which overwrites any file of that name.
            Dim CheminCompletFichier As String = System.IO.Path.Combine(gsRepertoireComplet, part.Uri.OriginalString.Replace("/", ""))
            Using source As Stream = part.GetStream(FileMode.Open, FileAccess.Read)
                Using target As Stream = File.Create(CheminCompletFichier)
                    ' The buffer holds 10001 bytes, and the copy loops until Read returns 0.
                    Dim buffer(10000) As Byte
                    Dim bytesRead As Int32 = source.Read(buffer, 0, buffer.Length)
                    Do While (bytesRead > 0)
                        target.Write(buffer, 0, bytesRead)
                        bytesRead = source.Read(buffer, 0, buffer.Length)
                    Loop
                End Using
            End Using
            ' The .txt part holds the fields, and any other part is taken as the image; if there
            ' are several of either, the last one read wins.
            If System.IO.Path.GetExtension(CheminCompletFichier) = ".txt" Then
                cheminCompletTXT = CheminCompletFichier
            Else
                cheminCompletIMG = CheminCompletFichier
            End If
        Next
        '***************Decompresse le zip avec le package******************
        zip.Close()
        Contenutxt = System.IO.File.ReadAllText(cheminCompletTXT)
        ' Splits on the full separator string. Field 9, the stored image path, is not used,
        ' because the image comes from the extracted part.
        Dim infojeu As String() = Split(Contenutxt, sSeparateur, , CompareMethod.Binary)
        ' The stored ID is taken only for a new game, and only if it can serve as a key and file
        ' name; the executable is likewise filled only when empty, so a path already entered is
        ' kept.
        If SAI_IDJeu.Text = Nothing AndAlso EstNomDeCleValide(infojeu(0)) Then SAI_IDJeu.Text = infojeu(0)
        SAI_NomduJeu.Text = infojeu(1)
        If SAI_ExecduJeu.Text = Nothing Then SAI_ExecduJeu.Text = infojeu(2)
        SAI_DescduJeu.Text = infojeu(3)
        SAI_Dev.Text = infojeu(4)
        SAI_URLDev.Text = infojeu(5)
        SAI_Editeur.Text = infojeu(6)
        SAI_URLEditeur.Text = infojeu(7)
        COMBO_Genre.Text = infojeu(8)
        SAI_DateSortie.Text = infojeu(10)

        'si présence image :charge l'image, sinon affiche la croix rouge
        If cheminCompletIMG <> Nothing Then
            gsImageEnCours = cheminCompletIMG
            Using chargementOK As New FileStream(gsImageEnCours, FileMode.Open)
                IMG_Jeu.Image = Image.FromStream(chargementOK)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Rejects empty names, names made only of dots and spaces, and names containing characters
    ''' invalid in file names, because the ID names a registry key, a folder and files; for example,
    ''' "{a1}" passes, while ".." and "a/b" fail.
    ''' </summary>
    Private Function EstNomDeCleValide(ByVal sNom As String) As Boolean
        If String.IsNullOrEmpty(sNom) Then Return False
        If sNom.Trim("."c, " "c).Length = 0 Then Return False
        Return sNom.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
    End Function

    ''' <summary>
    ''' Adds one file as a part named "/" plus its file name with spaces turned into underscores, so
    ''' "C:\F\a b.png" becomes "/a_b.png". Every part gets the zip media type, and the whole file is
    ''' read into memory and written in one call.
    ''' </summary>
    Private Sub AddToArchive(ByVal zip As System.IO.Packaging.Package, ByVal fileToAdd As String)
        Dim uriFileName As String = fileToAdd
        Try
            uriFileName = uriFileName.Replace(" ", "_")
        Catch e As Exception
        End Try

        Dim zipUri As String = "/" & IO.Path.GetFileName(uriFileName)

        Dim partUri As New Uri(zipUri, UriKind.Relative)
        Dim contentType As String = Net.Mime.MediaTypeNames.Application.Zip
        Dim pkgPart As PackagePart = zip.CreatePart(partUri, contentType, CompressionOption.Normal)
        Dim bites As Byte() = File.ReadAllBytes(fileToAdd)
        pkgPart.GetStream().Write(bites, 0, bites.Length)
    End Sub

    ''' <summary>
    ''' Rereads the registry, which picks up changes made outside the program, and reselects the
    ''' first game.
    ''' </summary>
    Private Sub BTN_Raffraichir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Raffraichir.Click
        Charge_Liste_Jeux()
    End Sub
End Class
