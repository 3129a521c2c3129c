' Declares the main window's designer-wired menu items and shared public state, including base
' dimensions, a starting size factor, a Courier font, a recent-files list and a palette flag; New
' builds the controls through InitializeComponent, and Dispose releases the designer container
' before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, so it is checked
            ' first.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form still disposes even if the container's Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuPalPastel As ToolStripMenuItem
    Friend WithEvents mnuPalWatermelon As ToolStripMenuItem
    Friend WithEvents mnuPalSleepyNight As ToolStripMenuItem
    Friend WithEvents mnuPalHotDog As ToolStripMenuItem
    Friend WithEvents mnuPalKorn As ToolStripMenuItem
    Friend WithEvents AllerAuDossierToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuPalMarion As ToolStripMenuItem
    Friend WithEvents X8menusize As ToolStripMenuItem
    Friend WithEvents X16mnusize As ToolStripMenuItem
    Friend WithEvents mnuShowPalette As ToolStripMenuItem
    Friend WithEvents mnuPalMonovektor As ToolStripMenuItem
    Friend WithEvents mnuPalFeverdream As ToolStripMenuItem

    Public Const defSizeW As Integer = 256
    Public Const defSizeH As Integer = 240

    Public size_factor As Integer = 2
    Public PPU_FPS As Integer = 0

    ''' <summary>
    ''' Field initializer, so the font exists before InitializeComponent runs in New.
    ''' </summary>
    Public courier_font As New Font("Courier New", 12, FontStyle.Regular, GraphicsUnit.Pixel)

    ''' <summary>
    ''' Starts empty rather than Nothing, so code can add to or enumerate it without a null check.
    ''' </summary>
    Public recent_files_array As New List(Of String)
    Public show_palette As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
