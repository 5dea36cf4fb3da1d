' Declares the fields of a Windows Forms window: designer-managed controls, drawing and zoom
' state, polygon-editing positions and three info dialogs, plus the constructor and disposal
' logic. The constructor builds the controls through InitializeComponent. Dispose releases the
' designer component container before handing off to the base form. Field initializers, such as
' the move lists and dialogs, run before the constructor body, so they already exist when the
' controls are built.
Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAnalyzeIM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent assigns the WithEvents control fields; until it runs they are Nothing,
    ''' and any event handlers bound to them are not yet attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so the managed component
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SampleInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitWithoutSavingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents gbInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdShowChannelInfo As System.Windows.Forms.Button
    Friend WithEvents myPBHighRes As System.Windows.Forms.PictureBox
    Friend WithEvents myPBzoom As System.Windows.Forms.PictureBox
    Friend WithEvents dataGridReport As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents toggleRepStyle As Toggle
    Friend WithEvents lblRepInProgress As Label
    Friend WithEvents progressBarRepCreation As ProgressBar

    Private myTV As TreeViewScrolled
    ''' <summary>
    ''' Both lists are created with the form, so code can add to them without first checking for
    ''' Nothing.
    ''' </summary>
    Private MoveFromList As New List(Of String)
    Private MoveToList As New List(Of String)

    ''' <summary>
    ''' Because IMD is WithEvents, assigning a new Data instance moves any Handles-bound handlers to
    ''' that instance.
    ''' </summary>
    Public WithEvents IMD As Data

    Public DefaultZoomFactor As Single = 1.0

    Private myG As Graphics
    Private myGzoom As Graphics
    Private myImg As Image
    Private myB As Bitmap
    Private myBzoom As Bitmap
    Private myZoomBoxFactor As Single = 6.0
    Private myMaxZoomBoxFactor As Single = 6.0
    Private myMaxTotalZoomFactor As Single = 10.0

    Private myZoomFrame As Boolean = False 'draws rectangle around the original IMage that is
    Private myZoomFrameImageL As Single
    Private myZoomFrameImageT As Single
    Private myZoomFrameImageW As Single
    Private myZoomFrameImageH As Single
    Public myZoomFrameOldIMGZoom As Single
    Public myZoomFrameOldIMGdx As Integer
    Public myZoomFrameOldIMGdy As Integer

    Private ImgFFN As String = "" 'IMG full filename (path+filename)
    Private ImgFFNold As String = "" 'IMG full filename (path+filename)

    ''' <summary>
    ''' Both flags start False and stay so until code elsewhere sets them.
    ''' </summary>
    Private ReadyToDraw As Boolean = False
    Private IMDloaded As Boolean = False

    'for moving the currently closest point
    Private ClosestPolyID As Integer
    Private NewPoly As Boolean = False        'new poly (start polygon)

    Private ClosestPolyScreenX As Integer
    Private ClosestPolyScreenY As Integer
    Private ClosestPolyScreenXzoom As Integer
    Private ClosestPolyScreenYzoom As Integer
    Private ClosestPolyScreenTzoom As Integer
    Private ClosestPolyScreenLzoom As Integer
    Private ClosestPolyScreenWzoom As Integer
    Private ClosestPolyScreenHzoom As Integer

    Private CellInfoStringBuilder As New System.Text.StringBuilder

    Public myModus As enumModus
    Public myObject As enumObject

    Private DrawStart As Boolean = True
    ''' <summary>
    ''' VB array bounds are inclusive, so TabStops(99) holds 100 integers, indexes 0 through 99.
    ''' </summary>
    Dim TabStops(99) As Integer

    ''' <summary>
    ''' These dialogs are created when the form is constructed, not when first shown, each with its
    ''' own caption.
    ''' </summary>
    Public DlgCellInfo As New frmDlgInfo("Cell Info")
    Public DlgFOVInfo As New frmDlgInfo("FOV Info")
    Public DlgDefinitionInfo As New frmDlgInfo("Valid keywords")
End Class
