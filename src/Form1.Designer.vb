<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.trvDirectories = New System.Windows.Forms.TreeView()
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.lstvFiles = New System.Windows.Forms.ListView()
        Me.File = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.rtbDeformation = New System.Windows.Forms.RichTextBox()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.txtCreate = New System.Windows.Forms.TextBox()
        Me.gpbCalibration = New System.Windows.Forms.GroupBox()
        Me.txtFcal = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblFcal = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblDelta = New System.Windows.Forms.Label()
        Me.txtH = New System.Windows.Forms.TextBox()
        Me.lblH0 = New System.Windows.Forms.Label()
        Me.lblH = New System.Windows.Forms.Label()
        Me.txtDeltaH = New System.Windows.Forms.TextBox()
        Me.txtSigma = New System.Windows.Forms.TextBox()
        Me.lblSigma = New System.Windows.Forms.Label()
        Me.lblE = New System.Windows.Forms.Label()
        Me.txtE = New System.Windows.Forms.TextBox()
        Me.gpbSubstrate = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ttpTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblStage = New System.Windows.Forms.Label()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpbCalibration.SuspendLayout()
        Me.gpbSubstrate.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'trvDirectories
        '
        Me.trvDirectories.HideSelection = False
        resources.ApplyResources(Me.trvDirectories, "trvDirectories")
        Me.trvDirectories.ImageList = Me.imgIcons
        Me.trvDirectories.Name = "trvDirectories"
        Me.trvDirectories.StateImageList = Me.imgIcons
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons.Images.SetKeyName(0, "Folder_05.ico")
        Me.imgIcons.Images.SetKeyName(1, "Folder_06.ico")
        Me.imgIcons.Images.SetKeyName(2, "Drive_01.ico")
        Me.imgIcons.Images.SetKeyName(3, "bmp_01.ico")
        Me.imgIcons.Images.SetKeyName(4, "img_02.ico")
        Me.imgIcons.Images.SetKeyName(5, "img_03.ico")
        Me.imgIcons.Images.SetKeyName(6, "img_01.ico")
        Me.imgIcons.Images.SetKeyName(7, "txt_01.ico")
        '
        'lstvFiles
        '
        Me.lstvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.File})
        Me.lstvFiles.HideSelection = False
        Me.lstvFiles.LargeImageList = Me.imgIcons
        resources.ApplyResources(Me.lstvFiles, "lstvFiles")
        Me.lstvFiles.MultiSelect = False
        Me.lstvFiles.Name = "lstvFiles"
        Me.lstvFiles.SmallImageList = Me.imgIcons
        Me.lstvFiles.StateImageList = Me.imgIcons
        Me.lstvFiles.UseCompatibleStateImageBehavior = False
        Me.lstvFiles.View = System.Windows.Forms.View.Details
        '
        'File
        '
        resources.ApplyResources(Me.File, "File")
        '
        'picImage
        '
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.picImage, "picImage")
        Me.picImage.Name = "picImage"
        Me.picImage.TabStop = False
        '
        'rtbDeformation
        '
        Me.rtbDeformation.BackColor = System.Drawing.SystemColors.HighlightText
        resources.ApplyResources(Me.rtbDeformation, "rtbDeformation")
        Me.rtbDeformation.Name = "rtbDeformation"
        Me.rtbDeformation.ReadOnly = True
        '
        'btnCreate
        '
        resources.ApplyResources(Me.btnCreate, "btnCreate")
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'txtCreate
        '
        resources.ApplyResources(Me.txtCreate, "txtCreate")
        Me.txtCreate.Name = "txtCreate"
        '
        'gpbCalibration
        '
        Me.gpbCalibration.Controls.Add(Me.txtFcal)
        Me.gpbCalibration.Controls.Add(Me.Label8)
        Me.gpbCalibration.Controls.Add(Me.Label7)
        Me.gpbCalibration.Controls.Add(Me.lblFcal)
        Me.gpbCalibration.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.gpbCalibration, "gpbCalibration")
        Me.gpbCalibration.Name = "gpbCalibration"
        Me.gpbCalibration.TabStop = False
        '
        'txtFcal
        '
        resources.ApplyResources(Me.txtFcal, "txtFcal")
        Me.txtFcal.Name = "txtFcal"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblFcal
        '
        resources.ApplyResources(Me.lblFcal, "lblFcal")
        Me.lblFcal.Name = "lblFcal"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'lblDelta
        '
        resources.ApplyResources(Me.lblDelta, "lblDelta")
        Me.lblDelta.Name = "lblDelta"
        '
        'txtH
        '
        resources.ApplyResources(Me.txtH, "txtH")
        Me.txtH.Name = "txtH"
        '
        'lblH0
        '
        resources.ApplyResources(Me.lblH0, "lblH0")
        Me.lblH0.Name = "lblH0"
        '
        'lblH
        '
        resources.ApplyResources(Me.lblH, "lblH")
        Me.lblH.Name = "lblH"
        '
        'txtDeltaH
        '
        resources.ApplyResources(Me.txtDeltaH, "txtDeltaH")
        Me.txtDeltaH.Name = "txtDeltaH"
        '
        'txtSigma
        '
        resources.ApplyResources(Me.txtSigma, "txtSigma")
        Me.txtSigma.Name = "txtSigma"
        '
        'lblSigma
        '
        resources.ApplyResources(Me.lblSigma, "lblSigma")
        Me.lblSigma.Name = "lblSigma"
        '
        'lblE
        '
        resources.ApplyResources(Me.lblE, "lblE")
        Me.lblE.Name = "lblE"
        '
        'txtE
        '
        resources.ApplyResources(Me.txtE, "txtE")
        Me.txtE.Name = "txtE"
        '
        'gpbSubstrate
        '
        Me.gpbSubstrate.Controls.Add(Me.txtE)
        Me.gpbSubstrate.Controls.Add(Me.txtSigma)
        Me.gpbSubstrate.Controls.Add(Me.txtH)
        Me.gpbSubstrate.Controls.Add(Me.txtDeltaH)
        Me.gpbSubstrate.Controls.Add(Me.Label4)
        Me.gpbSubstrate.Controls.Add(Me.Label5)
        Me.gpbSubstrate.Controls.Add(Me.Label2)
        Me.gpbSubstrate.Controls.Add(Me.Label3)
        Me.gpbSubstrate.Controls.Add(Me.lblE)
        Me.gpbSubstrate.Controls.Add(Me.lblSigma)
        Me.gpbSubstrate.Controls.Add(Me.lblH)
        Me.gpbSubstrate.Controls.Add(Me.lblH0)
        Me.gpbSubstrate.Controls.Add(Me.lblDelta)
        resources.ApplyResources(Me.gpbSubstrate, "gpbSubstrate")
        Me.gpbSubstrate.Name = "gpbSubstrate"
        Me.gpbSubstrate.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.HelpToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'lblStage
        '
        resources.ApplyResources(Me.lblStage, "lblStage")
        Me.lblStage.Name = "lblStage"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblStage)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.gpbCalibration)
        Me.Controls.Add(Me.gpbSubstrate)
        Me.Controls.Add(Me.txtCreate)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.rtbDeformation)
        Me.Controls.Add(Me.picImage)
        Me.Controls.Add(Me.lstvFiles)
        Me.Controls.Add(Me.trvDirectories)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpbCalibration.ResumeLayout(False)
        Me.gpbCalibration.PerformLayout()
        Me.gpbSubstrate.ResumeLayout(False)
        Me.gpbSubstrate.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents trvDirectories As System.Windows.Forms.TreeView
    Friend WithEvents lstvFiles As System.Windows.Forms.ListView
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents File As System.Windows.Forms.ColumnHeader
    Friend WithEvents rtbDeformation As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents txtCreate As System.Windows.Forms.TextBox
    Friend WithEvents gpbCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents lblFcal As System.Windows.Forms.Label
    Friend WithEvents txtFcal As System.Windows.Forms.TextBox
    Friend WithEvents lblDelta As System.Windows.Forms.Label
    Friend WithEvents txtH As System.Windows.Forms.TextBox
    Friend WithEvents lblH0 As System.Windows.Forms.Label
    Friend WithEvents lblH As System.Windows.Forms.Label
    Friend WithEvents txtDeltaH As System.Windows.Forms.TextBox
    Friend WithEvents txtSigma As System.Windows.Forms.TextBox
    Friend WithEvents lblSigma As System.Windows.Forms.Label
    Friend WithEvents lblE As System.Windows.Forms.Label
    Friend WithEvents txtE As System.Windows.Forms.TextBox
    Friend WithEvents gpbSubstrate As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttpTips As System.Windows.Forms.ToolTip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblStage As System.Windows.Forms.Label

End Class
