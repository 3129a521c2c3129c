<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeys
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
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        Label7 = New Label()
        Label8 = New Label()
        Label9 = New Label()
        txtBtnA = New TextBox()
        txtBtnB = New TextBox()
        txtSelect = New TextBox()
        txtStart = New TextBox()
        txtArrowLeft = New TextBox()
        txtArrowDown = New TextBox()
        txtArrowUp = New TextBox()
        txtArrowRight = New TextBox()
        btnOK = New Button()
        btnAnnuler = New Button()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(24, 23)
        Label1.Name = "Label1"
        Label1.Size = New Size(385, 60)
        Label1.TabIndex = 0
        Label1.Text = "Veuillez sélectionner le champ de texte voulu, et appuyer" & vbCrLf & "sur la touche à assigner au bouton de la NES en question" & vbCrLf & "afin de configurer le contrôleur n°1."
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(41, 118)
        Label2.Name = "Label2"
        Label2.Size = New Size(74, 20)
        Label2.TabIndex = 1
        Label2.Text = "Bouton A:"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(41, 158)
        Label3.Name = "Label3"
        Label3.Size = New Size(73, 20)
        Label3.TabIndex = 1
        Label3.Text = "Bouton B:"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(41, 199)
        Label4.Name = "Label4"
        Label4.Size = New Size(52, 20)
        Label4.TabIndex = 1
        Label4.Text = "Select:"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(41, 239)
        Label5.Name = "Label5"
        Label5.Size = New Size(43, 20)
        Label5.TabIndex = 1
        Label5.Text = "Start:"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(240, 118)
        Label6.Name = "Label6"
        Label6.Size = New Size(44, 20)
        Label6.TabIndex = 1
        Label6.Text = "Haut:"
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(240, 158)
        Label7.Name = "Label7"
        Label7.Size = New Size(35, 20)
        Label7.TabIndex = 1
        Label7.Text = "Bas:"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(240, 199)
        Label8.Name = "Label8"
        Label8.Size = New Size(61, 20)
        Label8.TabIndex = 1
        Label8.Text = "Gauche:"
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(240, 239)
        Label9.Name = "Label9"
        Label9.Size = New Size(54, 20)
        Label9.TabIndex = 1
        Label9.Text = "Droite:"
        ' 
        ' txtBtnA
        ' 
        txtBtnA.BackColor = SystemColors.Window
        txtBtnA.Cursor = Cursors.IBeam
        txtBtnA.Location = New Point(125, 115)
        txtBtnA.MaxLength = 4
        txtBtnA.Name = "txtBtnA"
        txtBtnA.ReadOnly = True
        txtBtnA.Size = New Size(81, 27)
        txtBtnA.TabIndex = 2
        txtBtnA.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtBtnB
        ' 
        txtBtnB.BackColor = SystemColors.Window
        txtBtnB.Cursor = Cursors.IBeam
        txtBtnB.Location = New Point(125, 155)
        txtBtnB.MaxLength = 4
        txtBtnB.Name = "txtBtnB"
        txtBtnB.ReadOnly = True
        txtBtnB.Size = New Size(81, 27)
        txtBtnB.TabIndex = 2
        txtBtnB.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtSelect
        ' 
        txtSelect.BackColor = SystemColors.Window
        txtSelect.Cursor = Cursors.IBeam
        txtSelect.Location = New Point(125, 196)
        txtSelect.MaxLength = 4
        txtSelect.Name = "txtSelect"
        txtSelect.ReadOnly = True
        txtSelect.Size = New Size(81, 27)
        txtSelect.TabIndex = 2
        txtSelect.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtStart
        ' 
        txtStart.BackColor = SystemColors.Window
        txtStart.Cursor = Cursors.IBeam
        txtStart.Location = New Point(125, 236)
        txtStart.MaxLength = 4
        txtStart.Name = "txtStart"
        txtStart.ReadOnly = True
        txtStart.Size = New Size(81, 27)
        txtStart.TabIndex = 2
        txtStart.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtArrowLeft
        ' 
        txtArrowLeft.BackColor = SystemColors.Window
        txtArrowLeft.Cursor = Cursors.IBeam
        txtArrowLeft.Location = New Point(307, 196)
        txtArrowLeft.MaxLength = 4
        txtArrowLeft.Name = "txtArrowLeft"
        txtArrowLeft.ReadOnly = True
        txtArrowLeft.Size = New Size(81, 27)
        txtArrowLeft.TabIndex = 2
        txtArrowLeft.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtArrowDown
        ' 
        txtArrowDown.BackColor = SystemColors.Window
        txtArrowDown.Cursor = Cursors.IBeam
        txtArrowDown.Location = New Point(307, 155)
        txtArrowDown.MaxLength = 4
        txtArrowDown.Name = "txtArrowDown"
        txtArrowDown.ReadOnly = True
        txtArrowDown.Size = New Size(81, 27)
        txtArrowDown.TabIndex = 2
        txtArrowDown.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtArrowUp
        ' 
        txtArrowUp.BackColor = SystemColors.Window
        txtArrowUp.Cursor = Cursors.IBeam
        txtArrowUp.Location = New Point(307, 115)
        txtArrowUp.MaxLength = 4
        txtArrowUp.Name = "txtArrowUp"
        txtArrowUp.ReadOnly = True
        txtArrowUp.Size = New Size(81, 27)
        txtArrowUp.TabIndex = 2
        txtArrowUp.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtArrowRight
        ' 
        txtArrowRight.BackColor = SystemColors.Window
        txtArrowRight.Cursor = Cursors.IBeam
        txtArrowRight.Location = New Point(307, 236)
        txtArrowRight.MaxLength = 4
        txtArrowRight.Name = "txtArrowRight"
        txtArrowRight.ReadOnly = True
        txtArrowRight.Size = New Size(81, 27)
        txtArrowRight.TabIndex = 2
        txtArrowRight.TextAlign = HorizontalAlignment.Center
        ' 
        ' btnOK
        ' 
        btnOK.Location = New Point(113, 302)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(108, 33)
        btnOK.TabIndex = 3
        btnOK.Text = "&OK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' btnAnnuler
        ' 
        btnAnnuler.Location = New Point(227, 302)
        btnAnnuler.Name = "btnAnnuler"
        btnAnnuler.Size = New Size(108, 33)
        btnAnnuler.TabIndex = 3
        btnAnnuler.Text = "&Annuler"
        btnAnnuler.UseVisualStyleBackColor = True
        ' 
        ' frmKeys
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(449, 367)
        Controls.Add(btnAnnuler)
        Controls.Add(btnOK)
        Controls.Add(txtStart)
        Controls.Add(txtSelect)
        Controls.Add(txtBtnB)
        Controls.Add(txtArrowRight)
        Controls.Add(txtArrowUp)
        Controls.Add(txtArrowDown)
        Controls.Add(txtArrowLeft)
        Controls.Add(txtBtnA)
        Controls.Add(Label5)
        Controls.Add(Label4)
        Controls.Add(Label3)
        Controls.Add(Label9)
        Controls.Add(Label8)
        Controls.Add(Label7)
        Controls.Add(Label6)
        Controls.Add(Label2)
        Controls.Add(Label1)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmKeys"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Configuration des touches"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtBtnA As TextBox
    Friend WithEvents txtBtnB As TextBox
    Friend WithEvents txtSelect As TextBox
    Friend WithEvents txtStart As TextBox
    Friend WithEvents txtArrowLeft As TextBox
    Friend WithEvents txtArrowDown As TextBox
    Friend WithEvents txtArrowUp As TextBox
    Friend WithEvents txtArrowRight As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnAnnuler As Button
End Class
