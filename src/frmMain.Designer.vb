<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents tmrReaderStartupExpire As System.Windows.Forms.Timer
    Friend WithEvents tmrFlash As System.Windows.Forms.Timer
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrWriteTimeOut As System.Windows.Forms.Timer
    Friend WithEvents tmrReadTags As System.Windows.Forms.Timer
    Friend WithEvents lblRFIDStatus As System.Windows.Forms.Label
    Friend WithEvents lblCurrentState As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picCoreStatus As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents picRFIDStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnReVerify As System.Windows.Forms.Button
    Friend WithEvents picMELLELIO As System.Windows.Forms.PictureBox
    Friend WithEvents pic2020 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSpacesID As System.Windows.Forms.Label
    Friend WithEvents btnReWrite As System.Windows.Forms.Button
    Friend WithEvents tmrResetApp As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tmrReaderStartupExpire = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFlash = New System.Windows.Forms.Timer(Me.components)
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrWriteTimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReadTags = New System.Windows.Forms.Timer(Me.components)
        Me.lblRFIDStatus = New System.Windows.Forms.Label()
        Me.lblCurrentState = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.picCoreStatus = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.picRFIDStatus = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnReVerify = New System.Windows.Forms.Button()
        Me.pic2020 = New System.Windows.Forms.PictureBox()
        Me.picMELLELIO = New System.Windows.Forms.PictureBox()
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.lblSpacesID = New System.Windows.Forms.Label()
        Me.btnReWrite = New System.Windows.Forms.Button()
        Me.tmrResetApp = New System.Windows.Forms.Timer(Me.components)
        Me.cmsMenu.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.picCoreStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRFIDStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2020, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMELLELIO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrReaderStartupExpire
        '
        Me.tmrReaderStartupExpire.Interval = 15000
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = 500
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuSep1, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(167, 78)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(166, 34)
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(163, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(166, 34)
        Me.mnuExit.Text = "E&xit..."
        '
        'tmrWriteTimeOut
        '
        Me.tmrWriteTimeOut.Interval = 60000
        '
        'tmrReadTags
        '
        Me.tmrReadTags.Interval = 300000
        '
        'lblRFIDStatus
        '
        Me.lblRFIDStatus.BackColor = System.Drawing.Color.LightPink
        Me.lblRFIDStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRFIDStatus.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRFIDStatus.Location = New System.Drawing.Point(-3, 654)
        Me.lblRFIDStatus.Name = "lblRFIDStatus"
        Me.lblRFIDStatus.Size = New System.Drawing.Size(168, 33)
        Me.lblRFIDStatus.TabIndex = 71
        Me.lblRFIDStatus.Tag = "RFID:{0}"
        Me.lblRFIDStatus.Text = "label3"
        Me.lblRFIDStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentState
        '
        Me.lblCurrentState.BackColor = System.Drawing.Color.LightPink
        Me.lblCurrentState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCurrentState.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentState.Location = New System.Drawing.Point(-2, 605)
        Me.lblCurrentState.Name = "lblCurrentState"
        Me.lblCurrentState.Size = New System.Drawing.Size(167, 49)
        Me.lblCurrentState.TabIndex = 70
        Me.lblCurrentState.Text = "label212"
        Me.lblCurrentState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.12903!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.35484!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.12903!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.12903!))
        Me.TableLayoutPanel5.Controls.Add(Me.picCoreStatus, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label28, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.picRFIDStatus, 3, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(171, 614)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 37.5!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 37.5!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(437, 73)
        Me.TableLayoutPanel5.TabIndex = 72
        '
        'picCoreStatus
        '
        Me.picCoreStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCoreStatus.Image = My.Resources.Resources.No_Border_bullet_ball_glass_red_Large
        Me.picCoreStatus.Location = New System.Drawing.Point(334, 4)
        Me.picCoreStatus.Name = "picCoreStatus"
        Me.picCoreStatus.Size = New System.Drawing.Size(99, 65)
        Me.picCoreStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCoreStatus.TabIndex = 25
        Me.picCoreStatus.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Arial Narrow", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 71)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "CORE:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label28.Font = New System.Drawing.Font("Arial Narrow", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(231, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 71)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "RFID:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picRFIDStatus
        '
        Me.picRFIDStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRFIDStatus.Image = My.Resources.Resources.No_Border_bullet_ball_glass_red_Large
        Me.picRFIDStatus.Location = New System.Drawing.Point(107, 4)
        Me.picRFIDStatus.Name = "picRFIDStatus"
        Me.picRFIDStatus.Size = New System.Drawing.Size(117, 65)
        Me.picRFIDStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picRFIDStatus.TabIndex = 20
        Me.picRFIDStatus.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.LightGray
        Me.lblMessage.Font = New System.Drawing.Font("Arial Narrow", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(12, 235)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(946, 360)
        Me.lblMessage.TabIndex = 73
        Me.lblMessage.Text = "label4"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnReVerify
        '
        Me.btnReVerify.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnReVerify.Font = New System.Drawing.Font("Arial Narrow", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReVerify.Location = New System.Drawing.Point(807, 139)
        Me.btnReVerify.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReVerify.Name = "btnReVerify"
        Me.btnReVerify.Size = New System.Drawing.Size(151, 80)
        Me.btnReVerify.TabIndex = 74
        Me.btnReVerify.Text = "Re-Verify"
        Me.btnReVerify.UseVisualStyleBackColor = False
        '
        'pic2020
        '
        Me.pic2020.Image = My.Resources.Resources.ObvitecLogo
        Me.pic2020.Location = New System.Drawing.Point(9, 10)
        Me.pic2020.Margin = New System.Windows.Forms.Padding(2)
        Me.pic2020.Name = "pic2020"
        Me.pic2020.Size = New System.Drawing.Size(182, 105)
        Me.pic2020.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic2020.TabIndex = 76
        Me.pic2020.TabStop = False
        '
        'picMELLELIO
        '
        Me.picMELLELIO.Image = My.Resources.Resources.RenleTroLogo
        Me.picMELLELIO.InitialImage = My.Resources.Resources.RenleTroLogo
        Me.picMELLELIO.Location = New System.Drawing.Point(787, 2)
        Me.picMELLELIO.Margin = New System.Windows.Forms.Padding(2)
        Me.picMELLELIO.Name = "picMELLELIO"
        Me.picMELLELIO.Size = New System.Drawing.Size(182, 105)
        Me.picMELLELIO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMELLELIO.TabIndex = 75
        Me.picMELLELIO.TabStop = False
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font("Arial Narrow", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = My.Resources.Resources.navigate_up
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.Location = New System.Drawing.Point(827, 615)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(141, 73)
        Me.btnMenu.TabIndex = 69
        Me.btnMenu.Text = "Menu"
        Me.btnMenu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'lblSpacesID
        '
        Me.lblSpacesID.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpacesID.Location = New System.Drawing.Point(288, 69)
        Me.lblSpacesID.Name = "lblSpacesID"
        Me.lblSpacesID.Size = New System.Drawing.Size(398, 46)
        Me.lblSpacesID.TabIndex = 77
        Me.lblSpacesID.Tag = "RFID:{0}"
        Me.lblSpacesID.Text = "label3"
        Me.lblSpacesID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnReWrite
        '
        Me.btnReWrite.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnReWrite.Font = New System.Drawing.Font("Arial Narrow", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReWrite.Location = New System.Drawing.Point(622, 139)
        Me.btnReWrite.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReWrite.Name = "btnReWrite"
        Me.btnReWrite.Size = New System.Drawing.Size(151, 80)
        Me.btnReWrite.TabIndex = 78
        Me.btnReWrite.Text = "Re-Write"
        Me.btnReWrite.UseVisualStyleBackColor = False
        '
        'tmrResetApp
        '
        Me.tmrResetApp.Interval = 7000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(970, 691)
        Me.Controls.Add(Me.btnReWrite)
        Me.Controls.Add(Me.lblSpacesID)
        Me.Controls.Add(Me.pic2020)
        Me.Controls.Add(Me.picMELLELIO)
        Me.Controls.Add(Me.btnReVerify)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.TableLayoutPanel5)
        Me.Controls.Add(Me.lblRFIDStatus)
        Me.Controls.Add(Me.lblCurrentState)
        Me.Controls.Add(Me.btnMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Initialization 2020"
        Me.cmsMenu.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.picCoreStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRFIDStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2020, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMELLELIO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
