' Declares one part of the main window form: the controls it hosts (menus, status strip, tabs,
' timers, combo boxes, picture boxes and buttons), a Dispose override that releases the designer's
' component container, and the fields that hold preview state. The controls are declared
' WithEvents so that Handles clauses can bind methods to their events. The animation file fields
' and index counters belong to each form instance. The four Bitmap fields are Shared, so every
' instance reads and writes the same images.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose receives True from an explicit Dispose call and False from the finalizer. Other
        ' managed objects such as the component container may be touched only in the True case.
        ' The container can be Nothing when no component was registered, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so that the Form's own cleanup, including its window
        ' handle, still happens after the container is released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Designer properties"

    ''' <summary>
    ''' Friend lets other classes in the same assembly reach these controls. WithEvents means that
    ''' assigning a new control to a field detaches the Handles-bound methods from the old control
    ''' and attaches them to the new one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItemPharmacyOnDuty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBoxAnimations As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAnimationLibrary As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents CheckBoxPreviewEffect As System.Windows.Forms.CheckBox
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirmwareUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetTimeDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadScenarioToDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SychnorizeAnimationLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnimatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents TimerLoading As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TmrPreview As System.Windows.Forms.Timer
    Friend WithEvents PictureBoxAnimationPreview As System.Windows.Forms.PictureBox
    Friend WithEvents NumericUpDownDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFont As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerPreviewScenario As System.Windows.Forms.Timer
    Friend WithEvents btnTemperature1 As System.Windows.Forms.Button
    Friend WithEvents btnDate1 As System.Windows.Forms.Button
    Friend WithEvents btnTime1 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblDeviceInfo As System.Windows.Forms.Label
    Friend WithEvents TextBoxLine2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLine1 As System.Windows.Forms.TextBox
    Friend WithEvents AddNewAnimationFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The dialog is kept as a field, so its settings, such as the last chosen file, persist
    ''' between uses while the form lives.
    ''' </summary>
    Friend WithEvents ofdFirmwareFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxScenarioWhenPharmacyOpen As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonUp5 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxPreviewScenario5 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItemScenario4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemScenario5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSyncScenario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLogoClick As System.Windows.Forms.Label

#End Region

    ''' <summary>
    ''' Two separate animation files are held so the large preview and the small preview can display
    ''' different animations at the same time; both are Nothing until assigned.
    ''' </summary>
    Public animationFileToPreview As clsAnimationFile 'for animationpreview to use to display
    Public animationFileToPreview_small As clsAnimationFile ' for small preview to display
    ''' <summary>
    ''' Dim at class level makes these counters Private to each form instance; each starts at 0.
    ''' </summary>
    Dim iiPreviewer As Integer ' an index used in the timer to display the previewer
    Dim iiPreviewerScenario As Integer ' an index used in the timer to display the previewer
    Dim iiPreviewerScenarioCycleTime As Integer
    ''' <summary>
    ''' Shared fields have one copy across all frmMain instances. They remain Nothing until some
    ''' code assigns them, so any reader must expect Nothing before then.
    ''' </summary>
    Public Shared GenCross As Bitmap
    Public Shared GenCross_1LineBIG As Bitmap
    Public Shared GenCross_1LineTail As Bitmap
    Public Shared GenCross_2Lines As Bitmap

    ''' <summary>
    ''' Held at class level so a stream opened in one method can be used or closed in another; it is
    ''' Nothing until assigned.
    ''' </summary>
    Dim myFileStream As Stream

End Class
