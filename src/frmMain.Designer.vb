<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.timerPostOpen = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ttc = New DorvoZa.ToolTabs.ToolTabControl()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'timerPostOpen
        '
        '
        'SplitContainer
        '
        Me.SplitContainer.BackColor = System.Drawing.Color.SlateGray
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.BackColor = System.Drawing.Color.SlateGray
        Me.SplitContainer.Panel2.Controls.Add(Me.ttc)
        Me.SplitContainer.Size = New System.Drawing.Size(800, 450)
        Me.SplitContainer.SplitterDistance = 263
        Me.SplitContainer.TabIndex = 0
        '
        'ttc
        '
        Me.ttc.Alignment = DorvoZa.ToolTabs.TabAlignment.Right
        Me.ttc.AllowClose = True
        Me.ttc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ttc.BackColor = System.Drawing.Color.SlateGray
        Me.ttc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ttc.Location = New System.Drawing.Point(0, 3)
        Me.ttc.Name = "ttc"
        Me.ttc.SelectedTab = Nothing
        Me.ttc.ShowOptionDropDown = False
        Me.ttc.ShowTabTooltips = True
        Me.ttc.Size = New System.Drawing.Size(533, 447)
        Me.ttc.SpringTabs = True
        Me.ttc.TabButtonBackColorActive = System.Drawing.Color.White
        Me.ttc.TabButtonBackColorHover = System.Drawing.Color.LightGray
        Me.ttc.TabButtonBackColorInactive = System.Drawing.Color.Silver
        Me.ttc.TabButtonFontActive = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ttc.TabButtonFontHover = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ttc.TabButtonFontInactive = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ttc.TabButtonForeColorActive = System.Drawing.Color.Black
        Me.ttc.TabButtonForeColorHover = System.Drawing.Color.Black
        Me.ttc.TabButtonForeColorInactive = System.Drawing.Color.Black
        Me.ttc.TabButtonVerticalFontActive = Nothing
        Me.ttc.TabButtonVerticalFontHover = Nothing
        Me.ttc.TabButtonVerticalFontInactive = Nothing
        Me.ttc.TabHeight = 22
        Me.ttc.TabIndex = 0
        Me.ttc.TabPageBackground = System.Drawing.Color.SlateGray
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.SplitContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Azure DevOps"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents timerPostOpen As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents ttc As DorvoZa.ToolTabs.ToolTabControl
End Class
