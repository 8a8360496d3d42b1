Imports System.IO.Packaging

''' <summary>Un essai par travail de la fenêtre, par ses boutons, comme le fait un utilisateur.</summary>
Public Class Travaux
    Inherits Banc

    ''' <summary>
    ''' Expected pixel colour when a game has no image, or its image file cannot be read.
    ''' </summary>
    Private ReadOnly Blanc As Integer = Color.White.ToArgb()

    <Fact>
    Public Sub Demarrer_liste_les_jeux_tries_et_selectionne_le_premier()
        ' Registered in reverse order, so the assertions show that the list is sorted by title and
        ' that the first row is selected.
        Jeu("{b-2}", "Zeta Quest")
        Jeu("{a-1}", "Alpha Run")
        ' Removing Genres.txt makes the program recreate it with five default genres in file
        ' order, while the combo box lists them sorted.
        File.Delete(Path.Combine(Application.StartupPath, "Genres.txt"))
        Ouvrir()
        Assert.Equal({"Alpha Run", "Zeta Quest"}, Titres())
        Assert.True(Ctl(Of ListView)("Table_Jeux").Items(0).Selected)
        Assert.Equal("Alpha Run", Champ("SAI_NomduJeu"))
        Assert.Equal({"Aventure", "Action", "Strategie", "FPS", "RPG"}, File.ReadAllLines(Path.Combine(Application.StartupPath, "Genres.txt")))
        Assert.Equal({"Action", "Aventure", "FPS", "RPG", "Strategie"}, Ctl(Of ComboBox)("COMBO_Genre").Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub Afficher_un_jeu_remplit_chaque_champ_et_l_image()
        ' Port 0 lets the system pick a free port; it is stopped at once so HttpListener can claim
        ' the same port later, and nothing listens there until then.
        Dim port = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        port.Start()
        Dim adresse = "http://127.0.0.1:" & CType(port.LocalEndpoint, Net.IPEndPoint).Port & "/"
        port.Stop()
        ' Opening selects "Avec Fichier", first by title, so only its local image is loaded before
        ' the server exists.
        Jeu("{a-1}", "Avec Fichier", "AppExePath", "/opt/jeux/Jeu.exe -x", "Description", "Desc", "DeveloperName", "Dev",
            "DeveloperUrl", "http://dev.test", "PublisherName", "Edit", "PublisherUrl", "http://edit.test",
            "ReleaseDate", "2020", "Genre", "RPG", "BoxArt", Image("rouge.png", Color.Red))
        Jeu("{b-2}", "Par Http", "BoxArt", adresse & "vert.png")
        Jeu("{c-3}", "Sans Image")
        Jeu("{d-4}", "Image Absente", "BoxArt", Path.Combine(Profil, "absente.png"))
        Ouvrir()
        ' Each expected value is paired with the control that should show it, in the same order;
        ' the genre appears in the combo box.
        Assert.Equal({"{a-1}", "Avec Fichier", "/opt/jeux/Jeu.exe -x", "Desc", "Dev", "http://dev.test", "Edit", "http://edit.test", "2020", "RPG"},
                     {"SAI_IDJeu", "SAI_NomduJeu", "SAI_ExecduJeu", "SAI_DescduJeu", "SAI_Dev", "SAI_URLDev", "SAI_Editeur", "SAI_URLEditeur", "SAI_DateSortie", "COMBO_Genre"}.Select(AddressOf Champ))
        Assert.Equal(Color.Red.ToArgb(), CouleurImage())

        ' BeginGetContext answers a single request with these bytes, so selecting "Par Http" must
        ' fetch the image exactly once.
        Dim vert = File.ReadAllBytes(Image("vert.png", Color.Green))
        Using serveur As New Net.HttpListener()
            serveur.Prefixes.Add(adresse)
            serveur.Start()
            serveur.BeginGetContext(Sub(ar)
                                        Dim reponse = serveur.EndGetContext(ar).Response
                                        reponse.OutputStream.Write(vert, 0, vert.Length)
                                        reponse.Close()
                                    End Sub, Nothing)
            Selectionner("Par Http")
            Assert.Equal(Color.Green.ToArgb(), CouleurImage())
        End Using
        ' Both a game with no BoxArt value and one whose file is missing show the white image.
        Selectionner("Sans Image")
        Assert.Equal(Blanc, CouleurImage())
        Selectionner("Image Absente")
        Assert.Equal(Blanc, CouleurImage())
    End Sub

    <Fact>
    Public Sub Ajouter_un_jeu_ecrit_la_cle_l_image_et_le_raccourci()
        Jeu("{z-1}", "Zeta Quest", "BoxArt", Image("zeta.png", Color.Blue))
        Dim boite = Image("boite.png", Color.Red)
        Dim exe = Fichier("jeux/Alpha.exe")
        Ouvrir()
        Cliquer("BTN_AjouterJeu")
        Saisir("SAI_NomduJeu", "Alpha Run")
        Saisir("SAI_DescduJeu", "Desc")
        Saisir("SAI_Dev", "Dev")
        Saisir("SAI_URLDev", "http://dev.test")
        Saisir("SAI_Editeur", "Edit")
        Saisir("SAI_URLEditeur", "http://edit.test")
        Saisir("SAI_DateSortie", "2021")
        Saisir("COMBO_Genre", "FPS")
        ' The returned caption confirms that clicking the picture opened the image chooser.
        Assert.Equal("Sélectionner l'image du jeu", Cliquer("IMG_Jeu", boite))
        ' annuler le choix de l'exécutable après celui de l'image ne met pas l'image en exécutable
        Cliquer("BTN_Explorateur")
        ' The cancelled chooser leaves the executable field empty.
        Assert.Equal("", Champ("SAI_ExecduJeu"))
        Assert.Equal("Sélectionner l'exécutable du jeu", Cliquer("BTN_Explorateur", exe))
        ' Nothing means that a successful validation opens no dialog.
        Assert.Null(Cliquer("BTN_Valider"))

        ' The new game's id is the only key other than the one registered beforehand.
        Dim id = Cles().Single(Function(c) c <> "{z-1}")
        ' ConfigApplicationPath is written as the folder of the executable.
        Assert.Equal({"Alpha Run", exe, Path.GetDirectoryName(exe), "Desc", "Dev", "http://dev.test", "Edit", "http://edit.test", "2021", "FPS"},
                     {"Title", "AppExePath", "ConfigApplicationPath", "Description", "DeveloperName", "DeveloperUrl", "PublisherName", "PublisherUrl", "ReleaseDate", "Genre"}.Select(Function(n) Valeur(id, n)))
        ' The image is copied into the BoxArt folder as id.png, and the BoxArt value points at a
        ' file with the same bytes.
        Assert.Equal(File.ReadAllBytes(boite), File.ReadAllBytes(Path.Combine(BoxArt, id & ".png")))
        Assert.Equal(File.ReadAllBytes(boite), File.ReadAllBytes(CStr(Valeur(id, "BoxArt"))))
        ' The stub keeps one line per property in the order last set; IconLocation gets ",0"
        ' appended and Arguments is empty because the path has nothing after ".exe".
        Assert.Equal({"TargetPath=" & exe, "WindowStyle=1", "IconLocation=" & exe & ",0", "Arguments=", "WorkingDirectory=" & Path.GetDirectoryName(exe)}, File.ReadAllLines(PlayLnk(id)))
        ' The form keeps the entered values after validation.
        Assert.Equal({"Alpha Run", "http://dev.test", "http://edit.test"}, {"SAI_NomduJeu", "SAI_URLDev", "SAI_URLEditeur"}.Select(AddressOf Champ))

        ' un jeu sans image, ajouté après un jeu qui en a une, n'a pas de BoxArt ;
        ' ajouté sous une autre culture (date « 2026/12/15 7:05:09 »), il a un ID valide
        Cliquer("BTN_AjouterJeu")
        Saisir("SAI_NomduJeu", "Beta")
        Saisir("SAI_ExecduJeu", "/opt/jeux/Beta.exe")
        ' The culture is switched only around the click and restored in Finally, so later tests
        ' are not affected.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Try
            Cliquer("BTN_Valider")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Found by title rather than by id, since the new id is not known in advance.
        Dim beta = Cles().Single(Function(c) Valeur(c, "Title").Equals("Beta"))
        ' The second game gets no BoxArt value, so the first game's image is not carried over.
        Assert.Null(Valeur(beta, "BoxArt"))
    End Sub

    <Fact>
    Public Sub Valider_sans_executable_previent_et_n_ecrit_rien()
        ' A missing executable shows this message, and no game key is written.
        Ouvrir()
        Cliquer("BTN_AjouterJeu")
        Saisir("SAI_NomduJeu", "Sans Exe")
        Assert.Equal("Vous devez entrer le chemin de l'exécutable", Cliquer("BTN_Valider"))
        Assert.Empty(Cles())
    End Sub

    <Fact>
    Public Sub Un_executable_sans_exe_est_la_cible_entiere_du_raccourci()
        Ouvrir()
        Cliquer("BTN_AjouterJeu")
        Saisir("SAI_NomduJeu", "Lanceur")
        ' With no ".exe" in the text, the whole string becomes TargetPath and Arguments stays
        ' empty.
        Saisir("SAI_ExecduJeu", "/opt/jeux/lance.bat -x")
        Cliquer("BTN_Valider")
        Dim lignes = File.ReadAllLines(PlayLnk(Cles().Single()))
        Assert.Contains("TargetPath=/opt/jeux/lance.bat -x", lignes)
        Assert.Contains("Arguments=", lignes)
    End Sub

    <Fact>
    Public Sub Modifier_un_jeu_remplace_valeurs_image_et_raccourci()
        ' The existing shortcut is given placeholder content, so the assertions show it is
        ' rewritten, not left as it was.
        Jeu("{m-1}", "Modif", "BoxArt", Image("rouge.png", Color.Red))
        Directory.CreateDirectory(Path.GetDirectoryName(PlayLnk("{m-1}")))
        File.WriteAllText(PlayLnk("{m-1}"), "ancien")
        Dim vert = Image("vert.png", Color.Green)
        Ouvrir()
        Cliquer("BTN_ModifierJeu")
        Saisir("SAI_DescduJeu", "Nouvelle")
        Saisir("SAI_ExecduJeu", "/opt/jeux/Modif.exe -windowed")
        Cliquer("IMG_Jeu", vert)
        Cliquer("BTN_Valider")
        Assert.Equal("Nouvelle", Valeur("{m-1}", "Description"))
        Assert.Equal("/opt/jeux/Modif.exe -windowed", Valeur("{m-1}", "AppExePath"))
        Assert.Equal(File.ReadAllBytes(vert), File.ReadAllBytes(CStr(Valeur("{m-1}", "BoxArt"))))
        ' The text after ".exe" becomes Arguments with its leading space kept, and the target is
        ' cut just after ".exe".
        Assert.Equal({"TargetPath=/opt/jeux/Modif.exe", "WindowStyle=1", "IconLocation=/opt/jeux/Modif.exe,0", "Arguments= -windowed", "WorkingDirectory=/opt/jeux"}, File.ReadAllLines(PlayLnk("{m-1}")))
        ' After validation the window is back in normal mode, with the add button shown.
        Assert.True(Ctl(Of Button)("BTN_AjouterJeu").Visible)
    End Sub

    <Fact>
    Public Sub Annuler_quitte_la_saisie_recharge_la_liste_et_efface_les_fichiers_temporaires()
        Jeu("{p-1}", "Pack", "BoxArt", Image("rouge.png", Color.Red))
        Ouvrir()
        ' Saving writes the zip into Fichiers; loading it extracts p-1.txt beside it.
        Cliquer("BTN_SauverPackage")
        Cliquer("BTN_AjouterJeu")
        Cliquer("BTN_Chargerpackage", Path.Combine(Fichiers, "Edj M - Pack.zip"))
        Assert.True(File.Exists(Path.Combine(Fichiers, "p-1.txt")))
        ' Registered after opening, so it shows up only if cancelling reloads the list.
        Jeu("{q-2}", "Quete")
        Cliquer("BTN_Annuler")
        ' After cancelling, only the zip remains; the extracted files are gone.
        Assert.Equal({"Edj M - Pack.zip"}, Directory.GetFiles(Fichiers).Select(AddressOf Path.GetFileName))
        Assert.Equal({"Pack", "Quete"}, Titres())
        Assert.True(Ctl(Of Button)("BTN_AjouterJeu").Visible)
        Assert.False(Ctl(Of Button)("BTN_Valider").Visible)
    End Sub

    <Fact>
    Public Sub Supprimer_enleve_la_cle_l_image_et_le_dossier_du_jeu()
        Jeu("{s-1}", "Supp")
        Jeu("{t-2}", "Tenir")
        Directory.CreateDirectory(BoxArt)
        File.Copy(Image("a.png", Color.Red), Path.Combine(BoxArt, "{s-1}.png"))
        File.Copy(Image("b.png", Color.Red), Path.Combine(BoxArt, "{t-2}.png"))
        Directory.CreateDirectory(Path.GetDirectoryName(PlayLnk("{s-1}")))
        Ouvrir()
        Cliquer("Btn_SupprimerJeu")
        Assert.Equal({"{t-2}"}, Cles())
        Assert.Equal({"{t-2}.png"}, Directory.GetFiles(BoxArt).Select(AddressOf Path.GetFileName))
        Assert.False(Directory.Exists(Path.Combine(Profil, "AppData/Local/Microsoft/Windows/GameExplorer/{s-1}")))
        Assert.Equal({"Tenir"}, Titres())
    End Sub

    <Fact>
    Public Sub Sauver_package_ecrit_le_zip_du_jeu()
        Dim rouge = Image("rouge.png", Color.Red)
        ' A title containing ":" checks the zip name, where ":" becomes "-", while part names come
        ' from the id without its braces.
        Jeu("{k-1}", "Jeu: Deux", "Description", "Desc", "DeveloperName", "Dev", "DeveloperUrl", "http://dev.test",
            "PublisherName", "Edit", "PublisherUrl", "http://edit.test", "ReleaseDate", "2020", "Genre", "RPG", "BoxArt", rouge)
        Ouvrir()
        Cliquer("BTN_SauverPackage")
        Dim zip = Path.Combine(Fichiers, "Edj M - Jeu- Deux.zip")
        Assert.Equal({zip}, Directory.GetFiles(Fichiers))
        Using paquet = Package.Open(zip, FileMode.Open, FileAccess.Read)
            Using lecteur As New StreamReader(paquet.GetPart(New Uri("/k-1.txt", UriKind.Relative)).GetStream())
                ' The fields in the text part follow this order, with the genre before the image
                ' path and the release date last; the image path points into Fichiers.
                Assert.Equal({"{k-1}", "Jeu: Deux", "/opt/jeux/Jeu: Deux.exe", "Desc", "Dev", "http://dev.test", "Edit", "http://edit.test", "RPG", Application.StartupPath & "\Fichiers\k-1.png", "2020"},
                             Split(lecteur.ReadToEnd(), F.sSeparateur))
            End Using
            Using image As New MemoryStream()
                paquet.GetPart(New Uri("/k-1.png", UriKind.Relative)).GetStream().CopyTo(image)
                Assert.Equal(File.ReadAllBytes(rouge), image.ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Charger_package_remplit_la_fiche_et_Valider_enregistre_le_jeu()
        ' Save the package, delete the game key, then load the package in add mode; validation
        ' must recreate the same id from the package.
        Jeu("{c-1}", "Charge", "Description", "Desc", "DeveloperUrl", "http://dev.test", "Genre", "RPG", "BoxArt", Image("rouge.png", Color.Red))
        Ouvrir()
        Cliquer("BTN_SauverPackage")
        Registry.LocalMachine.DeleteSubKeyTree(CheminJeux & "\{c-1}")
        Cliquer("BTN_AjouterJeu")
        Assert.Equal("Sélectionner le fichier zip du jeu", Cliquer("BTN_Chargerpackage", Path.Combine(Fichiers, "Edj M - Charge.zip")))
        Assert.Equal({"{c-1}", "Charge", "/opt/jeux/Charge.exe", "Desc", "http://dev.test", "RPG"},
                     {"SAI_IDJeu", "SAI_NomduJeu", "SAI_ExecduJeu", "SAI_DescduJeu", "SAI_URLDev", "COMBO_Genre"}.Select(AddressOf Champ))
        Assert.Equal(Color.Red.ToArgb(), CouleurImage())
        Cliquer("BTN_Valider")
        Assert.Equal({"Charge", "Desc", "http://dev.test"}, {"Title", "Description", "DeveloperUrl"}.Select(Function(n) Valeur("{c-1}", n)))
        Assert.True(File.Exists(Path.Combine(BoxArt, "{c-1}.png")))
        ' After validation the extracted files are removed and only the zip is left in Fichiers.
        Assert.Equal({"Edj M - Charge.zip"}, Directory.GetFiles(Fichiers).Select(AddressOf Path.GetFileName))
    End Sub

    <Fact>
    Public Sub L_ID_du_package_n_est_pris_que_valide_et_quand_la_fiche_n_en_a_pas()
        Jeu("{e-1}", "Existant")
        Ouvrir()
        Directory.CreateDirectory(Fichiers)
        ' Builds a package by hand with eleven fields joined by the window's separator; only the
        ' id changes between the two calls.
        Dim paquet = Function(id As String)
                         Dim zip = Path.Combine(Profil, "paquet.zip")
                         Using p = Package.Open(zip, FileMode.Create)
                             Dim octets = Text.Encoding.UTF8.GetBytes(Join({id, "Paquet", "/opt/jeux/P.exe", "", "", "", "", "", "", "", ""}, F.sSeparateur))
                             p.CreatePart(New Uri("/paquet.txt", UriKind.Relative), "text/plain").GetStream().Write(octets, 0, octets.Length)
                         End Using
                         Return zip
                     End Function
        Cliquer("BTN_AjouterJeu")
        ' "a/b" is not accepted as an id, so the id field stays empty while the title is still
        ' loaded.
        Cliquer("BTN_Chargerpackage", paquet("a/b"))
        Assert.Equal({"", "Paquet"}, {"SAI_IDJeu", "SAI_NomduJeu"}.Select(AddressOf Champ))
        Cliquer("BTN_Annuler")
        Cliquer("BTN_ModifierJeu")
        ' In edit mode the form's existing id "{e-1}" is kept over the package's "{autre}".
        Cliquer("BTN_Chargerpackage", paquet("{autre}"))
        Assert.Equal({"{e-1}", "Paquet"}, {"SAI_IDJeu", "SAI_NomduJeu"}.Select(AddressOf Champ))
    End Sub

    <Fact>
    Public Sub Raffraichir_montre_un_jeu_enregistre_depuis()
        Jeu("{a-1}", "Ancien")
        Ouvrir()
        ' Registered after the window opened, so it stays hidden until BTN_Raffraichir reloads the
        ' list.
        Jeu("{n-2}", "Nouveau Venu")
        Assert.Equal({"Ancien"}, Titres())
        Cliquer("BTN_Raffraichir")
        Assert.Equal({"Ancien", "Nouveau Venu"}, Titres())
    End Sub
End Class
