<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fen_Princ
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Fen_Princ))
        Me.BTN_AjouterJeu = New System.Windows.Forms.Button()
        Me.BTN_ModifierJeu = New System.Windows.Forms.Button()
        Me.Btn_SupprimerJeu = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SAI_IDJeu = New System.Windows.Forms.TextBox()
        Me.SAI_NomduJeu = New System.Windows.Forms.TextBox()
        Me.SAI_ExecduJeu = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.IMG_Jeu = New System.Windows.Forms.PictureBox()
        Me.SAI_URLEditeur = New System.Windows.Forms.TextBox()
        Me.SAI_Editeur = New System.Windows.Forms.TextBox()
        Me.SAI_URLDev = New System.Windows.Forms.TextBox()
        Me.SAI_Dev = New System.Windows.Forms.TextBox()
        Me.SAI_DescduJeu = New System.Windows.Forms.TextBox()
        Me.COMBO_Genre = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SAI_DateSortie = New System.Windows.Forms.TextBox()
        Me.BTN_Chargerpackage = New System.Windows.Forms.Button()
        Me.BTN_SauverPackage = New System.Windows.Forms.Button()
        Me.BTN_Raffraichir = New System.Windows.Forms.Button()
        Me.Table_Jeux = New System.Windows.Forms.ListView()
        Me.Col_TitreJeu = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.Col_IDJeu = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.OpenFileDialogImage = New System.Windows.Forms.OpenFileDialog()
        Me.BTN_Explorateur = New System.Windows.Forms.Button()
        Me.BTN_Valider = New System.Windows.Forms.Button()
        Me.BTN_Annuler = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.IMG_Jeu,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'BTN_AjouterJeu
        '
        Me.BTN_AjouterJeu.Location = New System.Drawing.Point(2, 467)
        Me.BTN_AjouterJeu.Name = "BTN_AjouterJeu"
        Me.BTN_AjouterJeu.Size = New System.Drawing.Size(80, 24)
        Me.BTN_AjouterJeu.TabIndex = 2
        Me.BTN_AjouterJeu.Text = "Nouveau"
        Me.BTN_AjouterJeu.UseVisualStyleBackColor = true
        '
        'BTN_ModifierJeu
        '
        Me.BTN_ModifierJeu.Location = New System.Drawing.Point(88, 467)
        Me.BTN_ModifierJeu.Name = "BTN_ModifierJeu"
        Me.BTN_ModifierJeu.Size = New System.Drawing.Size(80, 24)
        Me.BTN_ModifierJeu.TabIndex = 3
        Me.BTN_ModifierJeu.Text = "Modifier"
        Me.BTN_ModifierJeu.UseVisualStyleBackColor = true
        '
        'Btn_SupprimerJeu
        '
        Me.Btn_SupprimerJeu.Location = New System.Drawing.Point(225, 466)
        Me.Btn_SupprimerJeu.Name = "Btn_SupprimerJeu"
        Me.Btn_SupprimerJeu.Size = New System.Drawing.Size(80, 24)
        Me.Btn_SupprimerJeu.TabIndex = 5
        Me.Btn_SupprimerJeu.Text = "Supprimer"
        Me.Btn_SupprimerJeu.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(312, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ID :"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(312, 214)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "URL Développeur :"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(312, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 22)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Nom du Jeu :"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(312, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 22)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Exécutable :"
        '
        'SAI_IDJeu
        '
        Me.SAI_IDJeu.Location = New System.Drawing.Point(418, 9)
        Me.SAI_IDJeu.Name = "SAI_IDJeu"
        Me.SAI_IDJeu.ReadOnly = true
        Me.SAI_IDJeu.Size = New System.Drawing.Size(354, 20)
        Me.SAI_IDJeu.TabIndex = 30
        '
        'SAI_NomduJeu
        '
        Me.SAI_NomduJeu.Location = New System.Drawing.Point(418, 35)
        Me.SAI_NomduJeu.Name = "SAI_NomduJeu"
        Me.SAI_NomduJeu.Size = New System.Drawing.Size(354, 20)
        Me.SAI_NomduJeu.TabIndex = 7
        '
        'SAI_ExecduJeu
        '
        Me.SAI_ExecduJeu.Location = New System.Drawing.Point(418, 61)
        Me.SAI_ExecduJeu.Name = "SAI_ExecduJeu"
        Me.SAI_ExecduJeu.Size = New System.Drawing.Size(324, 20)
        Me.SAI_ExecduJeu.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(312, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 22)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Description :"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(312, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 22)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Développeur :"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(312, 242)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 22)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Editeur :"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(312, 271)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 22)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "URL Editeur :"
        '
        'IMG_Jeu
        '
        Me.IMG_Jeu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_Jeu.InitialImage = Nothing
        Me.IMG_Jeu.Location = New System.Drawing.Point(315, 296)
        Me.IMG_Jeu.Name = "IMG_Jeu"
        Me.IMG_Jeu.Size = New System.Drawing.Size(204, 254)
        Me.IMG_Jeu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_Jeu.TabIndex = 4
        Me.IMG_Jeu.TabStop = false
        '
        'SAI_URLEditeur
        '
        Me.SAI_URLEditeur.Location = New System.Drawing.Point(418, 268)
        Me.SAI_URLEditeur.Name = "SAI_URLEditeur"
        Me.SAI_URLEditeur.Size = New System.Drawing.Size(354, 20)
        Me.SAI_URLEditeur.TabIndex = 14
        '
        'SAI_Editeur
        '
        Me.SAI_Editeur.Location = New System.Drawing.Point(418, 242)
        Me.SAI_Editeur.Name = "SAI_Editeur"
        Me.SAI_Editeur.Size = New System.Drawing.Size(354, 20)
        Me.SAI_Editeur.TabIndex = 13
        '
        'SAI_URLDev
        '
        Me.SAI_URLDev.Location = New System.Drawing.Point(418, 216)
        Me.SAI_URLDev.Name = "SAI_URLDev"
        Me.SAI_URLDev.Size = New System.Drawing.Size(354, 20)
        Me.SAI_URLDev.TabIndex = 12
        '
        'SAI_Dev
        '
        Me.SAI_Dev.Location = New System.Drawing.Point(418, 190)
        Me.SAI_Dev.Name = "SAI_Dev"
        Me.SAI_Dev.Size = New System.Drawing.Size(354, 20)
        Me.SAI_Dev.TabIndex = 11
        '
        'SAI_DescduJeu
        '
        Me.SAI_DescduJeu.Location = New System.Drawing.Point(418, 91)
        Me.SAI_DescduJeu.Multiline = true
        Me.SAI_DescduJeu.Name = "SAI_DescduJeu"
        Me.SAI_DescduJeu.Size = New System.Drawing.Size(354, 93)
        Me.SAI_DescduJeu.TabIndex = 10
        '
        'COMBO_Genre
        '
        Me.COMBO_Genre.Location = New System.Drawing.Point(569, 293)
        Me.COMBO_Genre.Name = "COMBO_Genre"
        Me.COMBO_Genre.Size = New System.Drawing.Size(203, 21)
        Me.COMBO_Genre.Sorted = true
        Me.COMBO_Genre.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(525, 296)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 22)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Genre"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(578, 316)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 22)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Date de sortie :"
        '
        'SAI_DateSortie
        '
        Me.SAI_DateSortie.Location = New System.Drawing.Point(661, 318)
        Me.SAI_DateSortie.Name = "SAI_DateSortie"
        Me.SAI_DateSortie.Size = New System.Drawing.Size(111, 20)
        Me.SAI_DateSortie.TabIndex = 16
        '
        'BTN_Chargerpackage
        '
        Me.BTN_Chargerpackage.Location = New System.Drawing.Point(672, 437)
        Me.BTN_Chargerpackage.Name = "BTN_Chargerpackage"
        Me.BTN_Chargerpackage.Size = New System.Drawing.Size(100, 24)
        Me.BTN_Chargerpackage.TabIndex = 17
        Me.BTN_Chargerpackage.Text = "Charger Package"
        Me.BTN_Chargerpackage.UseVisualStyleBackColor = true
        '
        'BTN_SauverPackage
        '
        Me.BTN_SauverPackage.Location = New System.Drawing.Point(2, 497)
        Me.BTN_SauverPackage.Name = "BTN_SauverPackage"
        Me.BTN_SauverPackage.Size = New System.Drawing.Size(100, 24)
        Me.BTN_SauverPackage.TabIndex = 4
        Me.BTN_SauverPackage.Text = "Sauver Package"
        Me.BTN_SauverPackage.UseVisualStyleBackColor = true
        '
        'BTN_Raffraichir
        '
        Me.BTN_Raffraichir.Location = New System.Drawing.Point(207, 497)
        Me.BTN_Raffraichir.Name = "BTN_Raffraichir"
        Me.BTN_Raffraichir.Size = New System.Drawing.Size(98, 24)
        Me.BTN_Raffraichir.TabIndex = 6
        Me.BTN_Raffraichir.Text = "Raffraichir liste"
        Me.BTN_Raffraichir.UseVisualStyleBackColor = true
        '
        'Table_Jeux
        '
        Me.Table_Jeux.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Col_TitreJeu, Me.Col_IDJeu})
        Me.Table_Jeux.Location = New System.Drawing.Point(4, 7)
        Me.Table_Jeux.MultiSelect = false
        Me.Table_Jeux.Name = "Table_Jeux"
        Me.Table_Jeux.Size = New System.Drawing.Size(301, 453)
        Me.Table_Jeux.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.Table_Jeux.TabIndex = 1
        Me.Table_Jeux.UseCompatibleStateImageBehavior = false
        Me.Table_Jeux.View = System.Windows.Forms.View.Details
        '
        'Col_TitreJeu
        '
        Me.Col_TitreJeu.Text = "Titre Jeu"
        Me.Col_TitreJeu.Width = 297
        '
        'Col_IDJeu
        '
        Me.Col_IDJeu.Text = "ID Jeu"
        Me.Col_IDJeu.Width = 0
        '
        'BTN_Explorateur
        '
        Me.BTN_Explorateur.Location = New System.Drawing.Point(748, 61)
        Me.BTN_Explorateur.Name = "BTN_Explorateur"
        Me.BTN_Explorateur.Size = New System.Drawing.Size(24, 24)
        Me.BTN_Explorateur.TabIndex = 9
        Me.BTN_Explorateur.Text = "..."
        Me.BTN_Explorateur.UseVisualStyleBackColor = true
        '
        'BTN_Valider
        '
        Me.BTN_Valider.Location = New System.Drawing.Point(702, 535)
        Me.BTN_Valider.Name = "BTN_Valider"
        Me.BTN_Valider.Size = New System.Drawing.Size(80, 24)
        Me.BTN_Valider.TabIndex = 18
        Me.BTN_Valider.Text = "Valider"
        Me.BTN_Valider.UseVisualStyleBackColor = true
        '
        'BTN_Annuler
        '
        Me.BTN_Annuler.Location = New System.Drawing.Point(616, 535)
        Me.BTN_Annuler.Name = "BTN_Annuler"
        Me.BTN_Annuler.Size = New System.Drawing.Size(80, 24)
        Me.BTN_Annuler.TabIndex = 19
        Me.BTN_Annuler.Text = "Annuler"
        Me.BTN_Annuler.UseVisualStyleBackColor = true
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(1, 541)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(140, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Développé par Auteur Exemple"
        '
        'Fen_Princ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BTN_Annuler)
        Me.Controls.Add(Me.BTN_Valider)
        Me.Controls.Add(Me.BTN_Explorateur)
        Me.Controls.Add(Me.Table_Jeux)
        Me.Controls.Add(Me.COMBO_Genre)
        Me.Controls.Add(Me.IMG_Jeu)
        Me.Controls.Add(Me.SAI_DateSortie)
        Me.Controls.Add(Me.SAI_URLEditeur)
        Me.Controls.Add(Me.SAI_Editeur)
        Me.Controls.Add(Me.SAI_URLDev)
        Me.Controls.Add(Me.SAI_Dev)
        Me.Controls.Add(Me.SAI_DescduJeu)
        Me.Controls.Add(Me.SAI_ExecduJeu)
        Me.Controls.Add(Me.SAI_NomduJeu)
        Me.Controls.Add(Me.SAI_IDJeu)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BTN_SauverPackage)
        Me.Controls.Add(Me.BTN_Chargerpackage)
        Me.Controls.Add(Me.BTN_Raffraichir)
        Me.Controls.Add(Me.Btn_SupprimerJeu)
        Me.Controls.Add(Me.BTN_ModifierJeu)
        Me.Controls.Add(Me.BTN_AjouterJeu)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(800, 600)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Fen_Princ"
        Me.Text = "Edj Modificator"
        CType(Me.IMG_Jeu,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents BTN_AjouterJeu As System.Windows.Forms.Button
    Friend WithEvents BTN_ModifierJeu As System.Windows.Forms.Button
    Friend WithEvents Btn_SupprimerJeu As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SAI_IDJeu As System.Windows.Forms.TextBox
    Friend WithEvents SAI_NomduJeu As System.Windows.Forms.TextBox
    Friend WithEvents SAI_ExecduJeu As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents IMG_Jeu As System.Windows.Forms.PictureBox
    Friend WithEvents SAI_URLEditeur As System.Windows.Forms.TextBox
    Friend WithEvents SAI_Editeur As System.Windows.Forms.TextBox
    Friend WithEvents SAI_URLDev As System.Windows.Forms.TextBox
    Friend WithEvents SAI_Dev As System.Windows.Forms.TextBox
    Friend WithEvents SAI_DescduJeu As System.Windows.Forms.TextBox
    Friend WithEvents COMBO_Genre As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SAI_DateSortie As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Chargerpackage As System.Windows.Forms.Button
    Friend WithEvents BTN_SauverPackage As System.Windows.Forms.Button
    Friend WithEvents BTN_Raffraichir As System.Windows.Forms.Button
    Friend WithEvents Table_Jeux As System.Windows.Forms.ListView
    Friend WithEvents Col_IDJeu As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col_TitreJeu As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialogImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BTN_Explorateur As System.Windows.Forms.Button
    Friend WithEvents BTN_Valider As System.Windows.Forms.Button
    Friend WithEvents BTN_Annuler As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
