''' <summary>
''' Formulaire pour définir les touches 
''' correspondant aux boutons de la NES
''' </summary>
Public Class frmKeys

    Private Sub btnAnnuler_Click(sender As Object, e As EventArgs) Handles btnAnnuler.Click
        '-- Annuler
        Me.Close()
    End Sub

    ''' <summary>
    ''' KeyUp replaces the box's whole text with the numeric key code, not the typed character; for
    ''' example, releasing the Up arrow leaves "38". btnOK_Click parses these numbers back into key
    ''' codes.
    ''' </summary>
    Private Sub txtBtnA_KeyUp(sender As Object, e As KeyEventArgs) Handles txtBtnA.KeyUp
        txtBtnA.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtBtnB_KeyUp(sender As Object, e As KeyEventArgs) Handles txtBtnB.KeyUp
        txtBtnB.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtSelect_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSelect.KeyUp
        txtSelect.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtStart_KeyUp(sender As Object, e As KeyEventArgs) Handles txtStart.KeyUp
        txtStart.Text = e.KeyValue.ToString
    End Sub

    ''' <summary>
    ''' The arrow fields work the same way as the button fields. Any key can be captured here,
    ''' including keys that already belong to another field.
    ''' </summary>
    Private Sub txtArrowUp_KeyUp(sender As Object, e As KeyEventArgs) Handles txtArrowUp.KeyUp
        txtArrowUp.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtArrowDown_KeyUp(sender As Object, e As KeyEventArgs) Handles txtArrowDown.KeyUp
        txtArrowDown.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtArrowLeft_KeyUp(sender As Object, e As KeyEventArgs) Handles txtArrowLeft.KeyUp
        txtArrowLeft.Text = e.KeyValue.ToString
    End Sub

    Private Sub txtArrowRight_KeyUp(sender As Object, e As KeyEventArgs) Handles txtArrowRight.KeyUp
        txtArrowRight.Text = e.KeyValue.ToString
    End Sub

    Private Sub frmKeys_Load(sender As Object, e As EventArgs) Handles Me.Load
        '-- Définir les touches par défaut
        txtBtnA.Text = nes_key_A
        ' The boxes start from the current nes_key_* values, so pressing OK without editing
        ' anything writes back the same keys.
        txtBtnB.Text = nes_key_B
        txtSelect.Text = nes_key_Select
        txtStart.Text = nes_key_Start
        txtArrowUp.Text = nes_key_ArrowUp
        txtArrowLeft.Text = nes_key_ArrowLeft
        txtArrowRight.Text = nes_key_ArrowRight
        txtArrowDown.Text = nes_key_ArrowDown
    End Sub

    ''' <summary>
    ''' The values are committed only here; btnAnnuler_Click closes the form and leaves every
    ''' nes_key_* unchanged.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        '-- Assigner les nouvelles touches
        nes_key_A = IIf(IsNumeric(txtBtnA.Text), CInt(txtBtnA.Text), Keys.X)
        nes_key_B = IIf(IsNumeric(txtBtnB.Text), CInt(txtBtnB.Text), Keys.W)
        nes_key_Select = IIf(IsNumeric(txtSelect.Text), CInt(txtSelect.Text), Keys.ShiftKey)
        nes_key_Start = IIf(IsNumeric(txtStart.Text), CInt(txtStart.Text), Keys.Enter)
        nes_key_ArrowUp = IIf(IsNumeric(txtArrowUp.Text), CInt(txtArrowUp.Text), Keys.Up)
        nes_key_ArrowDown = IIf(IsNumeric(txtArrowDown.Text), CInt(txtArrowDown.Text), Keys.Down)
        nes_key_ArrowLeft = IIf(IsNumeric(txtArrowLeft.Text), CInt(txtArrowLeft.Text), Keys.Left)
        nes_key_ArrowRight = IIf(IsNumeric(txtArrowRight.Text), CInt(txtArrowRight.Text), Keys.Right)

        ' The form closes only after all eight assignments have run.
        Me.Close()
    End Sub

    Private Sub frmKeys_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focusing the A box on Shown means the first key pressed is captured for button A.
        txtBtnA.Select()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' This only shows a message and changes no key setting.
        MsgBox("Oui, hein, c'est pas une fonction payante. C'est fou, non? Mon projet ne s'appelle pas iNES, non plus.")
    End Sub
End Class
