Imports System.Reflection
Imports WindowsApplication1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Banc d'essai : un registre de Mono à part (MONO_REGISTRY_PATH), un profil à part (USERPROFILE),
''' la fenêtre Fen_Princ ouverte comme le fait le programme, et les réponses aux boîtes de dialogue.
''' </summary>
Public MustInherit Class Banc
    Implements IDisposable

    ''' <summary>
    ''' Root folder for this test process, made unique by the process id so parallel runs do not
    ''' collide; it holds both the private registry and the profile, and Dispose deletes it whole.
    ''' </summary>
    Private Shared ReadOnly Racine As String = Path.Combine(Path.GetTempPath(), "edjm-essais-" & Process.GetCurrentProcess().Id)
    Private Const CleSID As String = "SOFTWARE\Microsoft\Protected Storage System Provider"
    ''' <summary>
    ''' Either the name of the first existing subkey under CleSID, or a fixed invented one when
    ''' there was none; SIDCree records the second case so that Dispose removes only a key this
    ''' class created.
    ''' </summary>
    Private Shared ReadOnly SID As String
    Private Shared ReadOnly SIDCree As Boolean
    ''' <summary>
    ''' Registry path under LocalMachine where each game is a subkey named by its id; every helper
    ''' below reads and writes there.
    ''' </summary>
    Protected Shared ReadOnly CheminJeux As String
    Protected ReadOnly Profil As String = Path.Combine(Racine, "profil")
    ''' <summary>
    ''' Folder beside the executable where package tests find their zips and extracted files;
    ''' Dispose deletes it after each test.
    ''' </summary>
    Protected ReadOnly Fichiers As String = Path.Combine(Application.StartupPath, "Fichiers")
    Protected F As Fen_Princ

    ''' <summary>
    ''' Runs once, before any instance; MONO_REGISTRY_PATH must be set before the first Registry
    ''' access, or the keys below would land in the real registry store. CreateSubKey opens the key
    ''' if it exists and creates it otherwise, so zero subkey names means no SID was there yet.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Racine, "registre"))
        Dim noms = Registry.CurrentUser.CreateSubKey(CleSID).GetSubKeyNames()
        SIDCree = noms.Length = 0
        SID = If(SIDCree, "s-1-5-21-1-2-3-1001", noms(0))
        CheminJeux = "SOFTWARE\Microsoft\Windows\CurrentVersion\GameUX\" & SID
    End Sub

    ''' <summary>
    ''' Each test gets a fresh instance, with USERPROFILE pointing at the private profile and the
    ''' games root created, so Cles returns an empty array rather than failing when no game has been
    ''' registered.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("USERPROFILE", Profil)
        Registry.CurrentUser.CreateSubKey(CleSID & "\" & SID).Close()
        Registry.LocalMachine.CreateSubKey(CheminJeux).Close()
    End Sub

    ''' <summary>
    ''' Closes the window first, then removes the registry keys and folders; the False argument
    ''' keeps a missing key from throwing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If F IsNot Nothing Then F.Dispose()
        Registry.LocalMachine.DeleteSubKeyTree(CheminJeux, False)
        If SIDCree Then Registry.CurrentUser.DeleteSubKeyTree(CleSID & "\" & SID, False)
        If Directory.Exists(Racine) Then Directory.Delete(Racine, True)
        If Directory.Exists(Fichiers) Then Directory.Delete(Fichiers, True)
        File.Delete(Path.Combine(Application.StartupPath, "Genres.txt"))
    End Sub

    Protected ReadOnly BoxArt As String = Path.Combine(Profil, "AppData/Local/Microsoft/Windows/GameExplorer/GamesBoxArt")

    ''' <summary>
    ''' Shortcut path that the WshShortcut stub writes as plain Name=value lines, one folder per
    ''' game id.
    ''' </summary>
    Protected Function PlayLnk(ByVal id As String) As String
        Return Path.Combine(Profil, "AppData/Local/Microsoft/Windows/GameExplorer", id, "PlayTasks/0/Play.lnk")
    End Function

    ''' <summary>Enregistre un jeu comme le fait le programme ; les valeurs vont par paires nom, valeur.</summary>
    Protected Sub Jeu(ByVal id As String, ByVal titre As String, ByVal ParamArray valeurs As String())
        ' Title and AppExePath are written first, so a pair such as "AppExePath",
        ' "/opt/jeux/Jeu.exe -x" overrides the default; the loop stops at Length - 2, so with
        ' three values only the pair at index 0 is written and the odd last value is ignored.
        Using cle = Registry.LocalMachine.CreateSubKey(CheminJeux & "\" & id)
            cle.SetValue("Title", titre)
            cle.SetValue("AppExePath", "/opt/jeux/" & titre & ".exe")
            For i = 0 To valeurs.Length - 2 Step 2
                cle.SetValue(valeurs(i), valeurs(i + 1))
            Next
        End Using
    End Sub

    Protected Function Valeur(ByVal id As String, ByVal nom As String) As Object
        Using cle = Registry.LocalMachine.OpenSubKey(CheminJeux & "\" & id)
            ' Nothing when the game key is absent; GetValue also gives Nothing for a missing value
            ' name.
            Return If(cle Is Nothing, Nothing, cle.GetValue(nom))
        End Using
    End Function

    Protected Function Cles() As String()
        Using cle = Registry.LocalMachine.OpenSubKey(CheminJeux)
            Return cle.GetSubKeyNames()
        End Using
    End Function

    ''' <summary>Une image d'une seule couleur, rangée dans le profil.</summary>
    Protected Function Image(ByVal nom As String, ByVal couleur As Color) As String
        ' The 20 by 30 bitmap is filled with one colour, so the single pixel CouleurImage reads is
        ' enough to tell which image the window shows.
        Directory.CreateDirectory(Profil)
        Dim chemin = Path.Combine(Profil, nom)
        Using bmp As New Bitmap(20, 30)
            Using g = Graphics.FromImage(bmp)
                g.Clear(couleur)
            End Using
            bmp.Save(chemin, Imaging.ImageFormat.Png)
        End Using
        Return chemin
    End Function

    ''' <summary>Un fichier vide, rangé dans le profil.</summary>
    Protected Function Fichier(ByVal nom As String) As String
        Dim chemin = Path.Combine(Profil, nom)
        ' Parent folders are created first, so a nested name such as "jeux/Alpha.exe" works.
        Directory.CreateDirectory(Path.GetDirectoryName(chemin))
        File.WriteAllText(chemin, "")
        Return chemin
    End Function

    Protected Sub Ouvrir()
        F = New Fen_Princ()
        F.Show()
        ' Lets the window's pending load and selection messages run before the test asserts on its
        ' controls.
        Application.DoEvents()
    End Sub

    Protected Function Ctl(Of T As Control)(ByVal nom As String) As T
        ' Looks only among the form's direct controls, by name.
        Return CType(F.Controls(nom), T)
    End Function

    Protected Function Champ(ByVal nom As String) As String
        Return F.Controls(nom).Text
    End Function

    Protected Sub Saisir(ByVal nom As String, ByVal texte As String)
        F.Controls(nom).Text = texte
    End Sub

    Protected Function Titres() As String()
        Return Ctl(Of ListView)("Table_Jeux").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    Protected Sub Selectionner(ByVal titre As String)
        ' First throws when no row has that title; setting Selected raises the list's selection
        ' events, which is what makes the window show that game.
        Ctl(Of ListView)("Table_Jeux").Items.Cast(Of ListViewItem)().First(Function(i) i.Text = titre).Selected = True
    End Sub

    Protected Function CouleurImage() As Integer
        ' Pixel (2,2) lies inside any of the single-colour images, and also inside the blank image
        ' shown when there is none.
        Return CType(Ctl(Of PictureBox)("IMG_Jeu").Image, Bitmap).GetPixel(2, 2).ToArgb()
    End Function

    ''' <summary>
    ''' Clique sur un bouton (ou une image) de la fenêtre. Une boîte de dialogue qu'il ouvre reçoit la réponse
    ''' donnée : un chemin pour un sélecteur de fichier, Nothing pour OK ou Annuler. Rend le texte de la boîte, Nothing sans boîte.
    ''' </summary>
    Protected Function Cliquer(ByVal nom As String, Optional ByVal reponse As String = Nothing) As String
        Dim vu As String = Nothing
        Dim repondues As New List(Of Form)
        ' The timer ticks on the UI thread, including inside the modal loop of a dialog opened by
        ' the click, so each tick can find and answer that dialog while the click has not yet
        ' returned.
        Using minuterie As New Timer With {.Interval = 50}
            AddHandler minuterie.Tick,
                Sub()
                    ' The most recently opened visible form other than the main window is taken as
                    ' the dialog to answer.
                    Dim boite = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x IsNot F AndAlso x.Visible)
                    If boite Is Nothing Then Exit Sub
                    ' une boîte déjà répondue et toujours ouverte est fermée : aucun essai n'attend
                    If repondues.Contains(boite) Then boite.Close() : Exit Sub
                    ' Recorded before answering, so that if a later tick still finds this same
                    ' dialog open, it is closed instead of answered a second time.
                    repondues.Add(boite)
                    Try
                        ' Only the first dialog's text is kept: if a click opens a file dialog and
                        ' then a message box, both are answered but the caption of the file dialog
                        ' is returned.
                        vu = If(vu, Repondre(boite, reponse))
                    Catch ex As Exception
                        ' An exception's text becomes the result, so the test's assertion fails
                        ' with it instead of waiting on a dialog nobody closes.
                        vu = If(vu, ex.ToString())
                        boite.Close()
                    End Try
                End Sub
            ' Started before the click, since the click may not return until its dialog is closed.
            minuterie.Start()
            Dim ctrl = F.Controls(nom)
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).PerformClick()
            Else
                ' Controls other than buttons, such as the IMG_Jeu picture box, are clicked by
                ' invoking their non-public OnClick through reflection.
                ctrl.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, {EventArgs.Empty})
            End If
        End Using
        ' The timer is disposed at End Using, so nothing is answered after the click returns.
        Return vu
    End Function

    ''' <summary>
    ''' A form with a non-public field named msgbox_text is treated as a message box and answered
    ''' with its first button; any other form is treated as a file dialog.
    ''' </summary>
    Private Shared Function Repondre(ByVal boite As Form, ByVal reponse As String) As String
        Dim tous = Descendants(boite).ToList()
        Dim texte = boite.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim bouton = tous.OfType(Of Button)().First()
        If texte Is Nothing Then
            ' The exact-type check skips combo boxes derived from ComboBox; the reply path is
            ' typed into the editable one, and a Nothing reply leaves its text empty.
            tous.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = reponse
            ' The "&" mnemonic marker is stripped before comparing; a path reply clicks Open and a
            ' Nothing reply clicks Cancel.
            bouton = tous.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = If(reponse Is Nothing, "Cancel", "Open"))
        End If
        ' cliqué hors de la minuterie, pour qu'elle réponde aussi à une boîte que ce clic ouvrirait
        boite.BeginInvoke(New MethodInvoker(AddressOf bouton.PerformClick))
        ' Gives the file dialog's caption, or the message box's text read from its field.
        Return If(texte Is Nothing, boite.Text, CStr(texte.GetValue(boite)))
    End Function

    ''' <summary>
    ''' Depth-first, each control yielded before its own children.
    ''' </summary>
    Private Shared Iterator Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d In Descendants(c)
                Yield d
            Next
        Next
    End Function
End Class
