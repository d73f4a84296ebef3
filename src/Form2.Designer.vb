<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.lblDynaCyte = New System.Windows.Forms.Label
        Me.lblPublished = New System.Windows.Forms.Label
        Me.lblAlgorithms = New System.Windows.Forms.Label
        Me.lblPNAS = New System.Windows.Forms.Label
        Me.lblVolume = New System.Windows.Forms.Label
        Me.lblGUI = New System.Windows.Forms.Label
        Me.lblContact = New System.Windows.Forms.Label
        Me.lblZallanor = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lblDynaCyte
        '
        Me.lblDynaCyte.AutoSize = True
        Me.lblDynaCyte.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDynaCyte.Location = New System.Drawing.Point(149, 20)
        Me.lblDynaCyte.Name = "lblDynaCyte"
        Me.lblDynaCyte.Size = New System.Drawing.Size(116, 20)
        Me.lblDynaCyte.TabIndex = 0
        Me.lblDynaCyte.Text = "DynaCyte 1.0"
        '
        'lblPublished
        '
        Me.lblPublished.AutoSize = True
        Me.lblPublished.Location = New System.Drawing.Point(30, 69)
        Me.lblPublished.Name = "lblPublished"
        Me.lblPublished.Size = New System.Drawing.Size(141, 13)
        Me.lblPublished.TabIndex = 1
        Me.lblPublished.Text = "Published on Sept. 08, 2009"
        '
        'lblAlgorithms
        '
        Me.lblAlgorithms.AutoSize = True
        Me.lblAlgorithms.Location = New System.Drawing.Point(30, 100)
        Me.lblAlgorithms.Name = "lblAlgorithms"
        Me.lblAlgorithms.Size = New System.Drawing.Size(183, 13)
        Me.lblAlgorithms.TabIndex = 1
        Me.lblAlgorithms.Text = "Algorithms based on Del Alamo et Al.,"
        '
        'lblPNAS
        '
        Me.lblPNAS.AutoSize = True
        Me.lblPNAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPNAS.Location = New System.Drawing.Point(210, 100)
        Me.lblPNAS.Name = "lblPNAS"
        Me.lblPNAS.Size = New System.Drawing.Size(36, 13)
        Me.lblPNAS.TabIndex = 2
        Me.lblPNAS.Text = "PNAS"
        '
        'lblVolume
        '
        Me.lblVolume.AutoSize = True
        Me.lblVolume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolume.Location = New System.Drawing.Point(244, 100)
        Me.lblVolume.Name = "lblVolume"
        Me.lblVolume.Size = New System.Drawing.Size(133, 13)
        Me.lblVolume.TabIndex = 3
        Me.lblVolume.Text = "104 no. 33, 13343 - 13348"
        '
        'lblGUI
        '
        Me.lblGUI.AutoSize = True
        Me.lblGUI.Location = New System.Drawing.Point(30, 129)
        Me.lblGUI.Name = "lblGUI"
        Me.lblGUI.Size = New System.Drawing.Size(148, 13)
        Me.lblGUI.TabIndex = 1
        Me.lblGUI.Text = "GUI written by Manuel Talneria"
        '
        'lblContact
        '
        Me.lblContact.AutoSize = True
        Me.lblContact.Location = New System.Drawing.Point(30, 157)
        Me.lblContact.Name = "lblContact"
        Me.lblContact.Size = New System.Drawing.Size(47, 13)
        Me.lblContact.TabIndex = 1
        Me.lblContact.Text = "Contact:"
        '
        'lblZallanor
        '
        Me.lblZallanor.AutoSize = True
        Me.lblZallanor.Location = New System.Drawing.Point(73, 156)
        Me.lblZallanor.Name = "lblZallanor"
        Me.lblZallanor.Size = New System.Drawing.Size(88, 13)
        Me.lblZallanor.TabIndex = 4
        Me.lblZallanor.TabStop = True
        Me.lblZallanor.Text = "zallanor@alletix.edu"
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 205)
        Me.Controls.Add(Me.lblZallanor)
        Me.Controls.Add(Me.lblVolume)
        Me.Controls.Add(Me.lblPNAS)
        Me.Controls.Add(Me.lblContact)
        Me.Controls.Add(Me.lblGUI)
        Me.Controls.Add(Me.lblAlgorithms)
        Me.Controls.Add(Me.lblPublished)
        Me.Controls.Add(Me.lblDynaCyte)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(440, 239)
        Me.MinimumSize = New System.Drawing.Size(440, 239)
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDynaCyte As System.Windows.Forms.Label
    Friend WithEvents lblPublished As System.Windows.Forms.Label
    Friend WithEvents lblAlgorithms As System.Windows.Forms.Label
    Friend WithEvents lblPNAS As System.Windows.Forms.Label
    Friend WithEvents lblVolume As System.Windows.Forms.Label
    Friend WithEvents lblGUI As System.Windows.Forms.Label
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents lblZallanor As System.Windows.Forms.LinkLabel
End Class
