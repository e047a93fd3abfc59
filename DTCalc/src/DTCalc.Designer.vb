<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DTCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DTCalc))
        Me.ButAccept = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.PanelDewPoint = New System.Windows.Forms.Panel()
        Me.chkDewPointIncludeInSummary = New System.Windows.Forms.CheckBox()
        Me.PanelMKT = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMKTTLimit = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMKTAct = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelLethality = New System.Windows.Forms.Panel()
        Me.chkUseTrapezoidal = New System.Windows.Forms.CheckBox()
        Me.butPic10Base = New System.Windows.Forms.Button()
        Me.rbL_TimeBaseSec = New System.Windows.Forms.RadioButton()
        Me.rbL_TimeBaseMin = New System.Windows.Forms.RadioButton()
        Me.lblL_Unit = New System.Windows.Forms.Label()
        Me.txtL_Unit = New System.Windows.Forms.TextBox()
        Me.lblUnitThresh = New System.Windows.Forms.Label()
        Me.lblUnitTx = New System.Windows.Forms.Label()
        Me.chkFinalOnly = New System.Windows.Forms.CheckBox()
        Me.chkUseSciNot = New System.Windows.Forms.CheckBox()
        Me.txtL_Thresh = New System.Windows.Forms.TextBox()
        Me.txtL_Z = New System.Windows.Forms.TextBox()
        Me.lblL_Thresh = New System.Windows.Forms.Label()
        Me.lblL_Z = New System.Windows.Forms.Label()
        Me.txtL_TX = New System.Windows.Forms.TextBox()
        Me.lblL_Tx = New System.Windows.Forms.Label()
        Me.lblReport = New System.Windows.Forms.Label()
        Me.txtReportComment = New System.Windows.Forms.TextBox()
        Me.PanelSteam = New System.Windows.Forms.Panel()
        Me.chkSteamWithSummary = New System.Windows.Forms.CheckBox()
        Me.lblSteam = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelTSetpoint = New System.Windows.Forms.Panel()
        Me.lblTSetpointUnit = New System.Windows.Forms.Label()
        Me.txtTSetpoint = New System.Windows.Forms.TextBox()
        Me.lblTSetpoint = New System.Windows.Forms.Label()
        Me.chkTSetpointSummary = New System.Windows.Forms.CheckBox()
        Me.PanelTempDiff = New System.Windows.Forms.Panel()
        Me.lblTempDiffDescription = New System.Windows.Forms.Label()
        Me.chkTempDiffWithSummary = New System.Windows.Forms.CheckBox()
        Me.PanelGuagePSI = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGaugeRefPSI = New System.Windows.Forms.TextBox()
        Me.lblRefGuagePSI = New System.Windows.Forms.Label()
        Me.chkGuagePSIWithSummary = New System.Windows.Forms.CheckBox()
        Me.PanelDiffPressure = New System.Windows.Forms.Panel()
        Me.lblDifferentialPSIDescription = New System.Windows.Forms.Label()
        Me.chkDiffPRessureInSummary = New System.Windows.Forms.CheckBox()
        Me.PanelSatSteamPcnt = New System.Windows.Forms.Panel()
        Me.lblSatSteamPcntTempUnit = New System.Windows.Forms.Label()
        Me.txtSatSTeamMaxPcntLim = New System.Windows.Forms.TextBox()
        Me.lblSatSteamPcntMaxPcntLimit = New System.Windows.Forms.Label()
        Me.txtSatSTeamLowTLim = New System.Windows.Forms.TextBox()
        Me.lblSatSteamPcnt_LowTlimit = New System.Windows.Forms.Label()
        Me.chkSatSteamPCntWithSummary = New System.Windows.Forms.CheckBox()
        Me.lblSatSteamPcnt = New System.Windows.Forms.Label()
        Me.PanelConveySpeed = New System.Windows.Forms.Panel()
        Me.cmbConveyorLengthUnit = New System.Windows.Forms.ComboBox()
        Me.rbConveyorPerMinute = New System.Windows.Forms.RadioButton()
        Me.rbConveyorPerSecond = New System.Windows.Forms.RadioButton()
        Me.txtConveyLength = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelDewPoint.SuspendLayout()
        Me.PanelMKT.SuspendLayout()
        Me.PanelLethality.SuspendLayout()
        Me.PanelSteam.SuspendLayout()
        Me.PanelTSetpoint.SuspendLayout()
        Me.PanelTempDiff.SuspendLayout()
        Me.PanelGuagePSI.SuspendLayout()
        Me.PanelDiffPressure.SuspendLayout()
        Me.PanelSatSteamPcnt.SuspendLayout()
        Me.PanelConveySpeed.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButAccept
        '
        Me.ButAccept.Location = New System.Drawing.Point(385, 236)
        Me.ButAccept.Name = "ButAccept"
        Me.ButAccept.Size = New System.Drawing.Size(84, 23)
        Me.ButAccept.TabIndex = 0
        Me.ButAccept.Text = "OK"
        Me.ButAccept.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(278, 236)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(84, 23)
        Me.butCancel.TabIndex = 18
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'PanelDewPoint
        '
        Me.PanelDewPoint.Controls.Add(Me.chkDewPointIncludeInSummary)
        Me.PanelDewPoint.Location = New System.Drawing.Point(841, 36)
        Me.PanelDewPoint.Name = "PanelDewPoint"
        Me.PanelDewPoint.Size = New System.Drawing.Size(277, 114)
        Me.PanelDewPoint.TabIndex = 22
        '
        'chkDewPointIncludeInSummary
        '
        Me.chkDewPointIncludeInSummary.AutoSize = True
        Me.chkDewPointIncludeInSummary.Location = New System.Drawing.Point(30, 77)
        Me.chkDewPointIncludeInSummary.Name = "chkDewPointIncludeInSummary"
        Me.chkDewPointIncludeInSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkDewPointIncludeInSummary.TabIndex = 4
        Me.chkDewPointIncludeInSummary.Text = "Include in Summary"
        Me.chkDewPointIncludeInSummary.UseVisualStyleBackColor = True
        '
        'PanelMKT
        '
        Me.PanelMKT.Controls.Add(Me.Label8)
        Me.PanelMKT.Controls.Add(Me.txtMKTTLimit)
        Me.PanelMKT.Controls.Add(Me.Label9)
        Me.PanelMKT.Controls.Add(Me.Label7)
        Me.PanelMKT.Controls.Add(Me.txtMKTAct)
        Me.PanelMKT.Controls.Add(Me.Label4)
        Me.PanelMKT.Location = New System.Drawing.Point(511, 25)
        Me.PanelMKT.Name = "PanelMKT"
        Me.PanelMKT.Size = New System.Drawing.Size(324, 119)
        Me.PanelMKT.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(240, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Kelvin"
        '
        'txtMKTTLimit
        '
        Me.txtMKTTLimit.Location = New System.Drawing.Point(182, 39)
        Me.txtMKTTLimit.Name = "txtMKTTLimit"
        Me.txtMKTTLimit.Size = New System.Drawing.Size(52, 20)
        Me.txtMKTTLimit.TabIndex = 7
        Me.txtMKTTLimit.Text = "273"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(18, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(158, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Temperature Limit"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(240, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "kJ/mol"
        '
        'txtMKTAct
        '
        Me.txtMKTAct.Location = New System.Drawing.Point(182, 13)
        Me.txtMKTAct.Name = "txtMKTAct"
        Me.txtMKTAct.Size = New System.Drawing.Size(52, 20)
        Me.txtMKTAct.TabIndex = 4
        Me.txtMKTAct.Text = "83"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Activation Energy  dH"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelLethality
        '
        Me.PanelLethality.Controls.Add(Me.chkUseTrapezoidal)
        Me.PanelLethality.Controls.Add(Me.butPic10Base)
        Me.PanelLethality.Controls.Add(Me.rbL_TimeBaseSec)
        Me.PanelLethality.Controls.Add(Me.rbL_TimeBaseMin)
        Me.PanelLethality.Controls.Add(Me.lblL_Unit)
        Me.PanelLethality.Controls.Add(Me.txtL_Unit)
        Me.PanelLethality.Controls.Add(Me.lblUnitThresh)
        Me.PanelLethality.Controls.Add(Me.lblUnitTx)
        Me.PanelLethality.Controls.Add(Me.chkFinalOnly)
        Me.PanelLethality.Controls.Add(Me.chkUseSciNot)
        Me.PanelLethality.Controls.Add(Me.txtL_Thresh)
        Me.PanelLethality.Controls.Add(Me.txtL_Z)
        Me.PanelLethality.Controls.Add(Me.lblL_Thresh)
        Me.PanelLethality.Controls.Add(Me.lblL_Z)
        Me.PanelLethality.Controls.Add(Me.txtL_TX)
        Me.PanelLethality.Controls.Add(Me.lblL_Tx)
        Me.PanelLethality.Location = New System.Drawing.Point(15, 12)
        Me.PanelLethality.Name = "PanelLethality"
        Me.PanelLethality.Size = New System.Drawing.Size(453, 168)
        Me.PanelLethality.TabIndex = 24
        '
        'chkUseTrapezoidal
        '
        Me.chkUseTrapezoidal.AutoSize = True
        Me.chkUseTrapezoidal.Location = New System.Drawing.Point(247, 137)
        Me.chkUseTrapezoidal.Name = "chkUseTrapezoidal"
        Me.chkUseTrapezoidal.Size = New System.Drawing.Size(142, 17)
        Me.chkUseTrapezoidal.TabIndex = 34
        Me.chkUseTrapezoidal.Text = "Use Trapezoidal Method"
        Me.chkUseTrapezoidal.UseVisualStyleBackColor = True
        '
        'butPic10Base
        '
        Me.butPic10Base.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butPic10Base.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butPic10Base.Image = CType(resources.GetObject("butPic10Base.Image"), System.Drawing.Image)
        Me.butPic10Base.Location = New System.Drawing.Point(72, 124)
        Me.butPic10Base.Name = "butPic10Base"
        Me.butPic10Base.Size = New System.Drawing.Size(122, 41)
        Me.butPic10Base.TabIndex = 32
        Me.butPic10Base.UseVisualStyleBackColor = True
        '
        'rbL_TimeBaseSec
        '
        Me.rbL_TimeBaseSec.AutoSize = True
        Me.rbL_TimeBaseSec.Location = New System.Drawing.Point(246, 99)
        Me.rbL_TimeBaseSec.Name = "rbL_TimeBaseSec"
        Me.rbL_TimeBaseSec.Size = New System.Drawing.Size(120, 17)
        Me.rbL_TimeBaseSec.TabIndex = 31
        Me.rbL_TimeBaseSec.Text = "1 Second Timebase"
        Me.rbL_TimeBaseSec.UseVisualStyleBackColor = True
        '
        'rbL_TimeBaseMin
        '
        Me.rbL_TimeBaseMin.AutoSize = True
        Me.rbL_TimeBaseMin.Checked = True
        Me.rbL_TimeBaseMin.Location = New System.Drawing.Point(246, 72)
        Me.rbL_TimeBaseMin.Name = "rbL_TimeBaseMin"
        Me.rbL_TimeBaseMin.Size = New System.Drawing.Size(115, 17)
        Me.rbL_TimeBaseMin.TabIndex = 30
        Me.rbL_TimeBaseMin.TabStop = True
        Me.rbL_TimeBaseMin.Text = "1 Minute Timebase"
        Me.rbL_TimeBaseMin.UseVisualStyleBackColor = True
        '
        'lblL_Unit
        '
        Me.lblL_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL_Unit.Location = New System.Drawing.Point(6, 16)
        Me.lblL_Unit.Name = "lblL_Unit"
        Me.lblL_Unit.Size = New System.Drawing.Size(105, 13)
        Me.lblL_Unit.TabIndex = 29
        Me.lblL_Unit.Text = "Unit"
        Me.lblL_Unit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtL_Unit
        '
        Me.txtL_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtL_Unit.Location = New System.Drawing.Point(117, 13)
        Me.txtL_Unit.Name = "txtL_Unit"
        Me.txtL_Unit.Size = New System.Drawing.Size(77, 22)
        Me.txtL_Unit.TabIndex = 28
        Me.txtL_Unit.Text = "Fo"
        '
        'lblUnitThresh
        '
        Me.lblUnitThresh.AutoSize = True
        Me.lblUnitThresh.Location = New System.Drawing.Point(200, 101)
        Me.lblUnitThresh.Name = "lblUnitThresh"
        Me.lblUnitThresh.Size = New System.Drawing.Size(21, 13)
        Me.lblUnitThresh.TabIndex = 27
        Me.lblUnitThresh.Text = "° C"
        Me.lblUnitThresh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitTx
        '
        Me.lblUnitTx.AutoSize = True
        Me.lblUnitTx.Location = New System.Drawing.Point(200, 46)
        Me.lblUnitTx.Name = "lblUnitTx"
        Me.lblUnitTx.Size = New System.Drawing.Size(21, 13)
        Me.lblUnitTx.TabIndex = 26
        Me.lblUnitTx.Text = "° C"
        Me.lblUnitTx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkFinalOnly
        '
        Me.chkFinalOnly.AutoSize = True
        Me.chkFinalOnly.Location = New System.Drawing.Point(246, 17)
        Me.chkFinalOnly.Name = "chkFinalOnly"
        Me.chkFinalOnly.Size = New System.Drawing.Size(139, 17)
        Me.chkFinalOnly.TabIndex = 25
        Me.chkFinalOnly.Text = "Display Final Value Only"
        Me.chkFinalOnly.UseVisualStyleBackColor = True
        '
        'chkUseSciNot
        '
        Me.chkUseSciNot.AutoSize = True
        Me.chkUseSciNot.Location = New System.Drawing.Point(246, 47)
        Me.chkUseSciNot.Name = "chkUseSciNot"
        Me.chkUseSciNot.Size = New System.Drawing.Size(160, 17)
        Me.chkUseSciNot.TabIndex = 24
        Me.chkUseSciNot.Text = "Display in Scientific Notation"
        Me.chkUseSciNot.UseVisualStyleBackColor = True
        '
        'txtL_Thresh
        '
        Me.txtL_Thresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtL_Thresh.Location = New System.Drawing.Point(117, 96)
        Me.txtL_Thresh.Name = "txtL_Thresh"
        Me.txtL_Thresh.Size = New System.Drawing.Size(77, 22)
        Me.txtL_Thresh.TabIndex = 23
        Me.txtL_Thresh.Text = "100"
        '
        'txtL_Z
        '
        Me.txtL_Z.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtL_Z.Location = New System.Drawing.Point(117, 69)
        Me.txtL_Z.Name = "txtL_Z"
        Me.txtL_Z.Size = New System.Drawing.Size(77, 22)
        Me.txtL_Z.TabIndex = 22
        Me.txtL_Z.Text = "10"
        '
        'lblL_Thresh
        '
        Me.lblL_Thresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL_Thresh.Location = New System.Drawing.Point(3, 97)
        Me.lblL_Thresh.Name = "lblL_Thresh"
        Me.lblL_Thresh.Size = New System.Drawing.Size(108, 17)
        Me.lblL_Thresh.TabIndex = 20
        Me.lblL_Thresh.Text = "Threshold"
        Me.lblL_Thresh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblL_Z
        '
        Me.lblL_Z.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL_Z.Location = New System.Drawing.Point(64, 70)
        Me.lblL_Z.Name = "lblL_Z"
        Me.lblL_Z.Size = New System.Drawing.Size(47, 16)
        Me.lblL_Z.TabIndex = 19
        Me.lblL_Z.Text = "Z"
        Me.lblL_Z.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtL_TX
        '
        Me.txtL_TX.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtL_TX.Location = New System.Drawing.Point(117, 43)
        Me.txtL_TX.Name = "txtL_TX"
        Me.txtL_TX.Size = New System.Drawing.Size(77, 22)
        Me.txtL_TX.TabIndex = 18
        Me.txtL_TX.Text = "121.1"
        '
        'lblL_Tx
        '
        Me.lblL_Tx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL_Tx.Location = New System.Drawing.Point(67, 44)
        Me.lblL_Tx.Name = "lblL_Tx"
        Me.lblL_Tx.Size = New System.Drawing.Size(44, 15)
        Me.lblL_Tx.TabIndex = 17
        Me.lblL_Tx.Text = "Tx"
        Me.lblL_Tx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReport
        '
        Me.lblReport.AutoSize = True
        Me.lblReport.Location = New System.Drawing.Point(12, 183)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(86, 13)
        Me.lblReport.TabIndex = 25
        Me.lblReport.Text = "Report Comment"
        '
        'txtReportComment
        '
        Me.txtReportComment.Location = New System.Drawing.Point(13, 206)
        Me.txtReportComment.Name = "txtReportComment"
        Me.txtReportComment.ReadOnly = True
        Me.txtReportComment.Size = New System.Drawing.Size(455, 20)
        Me.txtReportComment.TabIndex = 26
        '
        'PanelSteam
        '
        Me.PanelSteam.Controls.Add(Me.chkSteamWithSummary)
        Me.PanelSteam.Controls.Add(Me.lblSteam)
        Me.PanelSteam.Location = New System.Drawing.Point(639, 425)
        Me.PanelSteam.Name = "PanelSteam"
        Me.PanelSteam.Size = New System.Drawing.Size(336, 114)
        Me.PanelSteam.TabIndex = 27
        '
        'chkSteamWithSummary
        '
        Me.chkSteamWithSummary.AutoSize = True
        Me.chkSteamWithSummary.Location = New System.Drawing.Point(24, 86)
        Me.chkSteamWithSummary.Name = "chkSteamWithSummary"
        Me.chkSteamWithSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkSteamWithSummary.TabIndex = 3
        Me.chkSteamWithSummary.Text = "Include in Summary"
        Me.chkSteamWithSummary.UseVisualStyleBackColor = True
        '
        'lblSteam
        '
        Me.lblSteam.Location = New System.Drawing.Point(21, 15)
        Me.lblSteam.Name = "lblSteam"
        Me.lblSteam.Size = New System.Drawing.Size(307, 52)
        Me.lblSteam.TabIndex = 0
        Me.lblSteam.Text = "The Steam Table Calculator algorithm used is per ISO 17665-1:2006; section 6.1.2 b" & _
            ".   Output is in the selected units."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 246)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "DTCalc v1.6"
        '
        'PanelTSetpoint
        '
        Me.PanelTSetpoint.Controls.Add(Me.lblTSetpointUnit)
        Me.PanelTSetpoint.Controls.Add(Me.txtTSetpoint)
        Me.PanelTSetpoint.Controls.Add(Me.lblTSetpoint)
        Me.PanelTSetpoint.Controls.Add(Me.chkTSetpointSummary)
        Me.PanelTSetpoint.Location = New System.Drawing.Point(15, 296)
        Me.PanelTSetpoint.Name = "PanelTSetpoint"
        Me.PanelTSetpoint.Size = New System.Drawing.Size(277, 114)
        Me.PanelTSetpoint.TabIndex = 29
        '
        'lblTSetpointUnit
        '
        Me.lblTSetpointUnit.AutoSize = True
        Me.lblTSetpointUnit.Location = New System.Drawing.Point(199, 25)
        Me.lblTSetpointUnit.Name = "lblTSetpointUnit"
        Me.lblTSetpointUnit.Size = New System.Drawing.Size(21, 13)
        Me.lblTSetpointUnit.TabIndex = 8
        Me.lblTSetpointUnit.Text = "° C"
        '
        'txtTSetpoint
        '
        Me.txtTSetpoint.Location = New System.Drawing.Point(136, 22)
        Me.txtTSetpoint.Name = "txtTSetpoint"
        Me.txtTSetpoint.Size = New System.Drawing.Size(57, 20)
        Me.txtTSetpoint.TabIndex = 7
        Me.txtTSetpoint.Text = "121.1"
        '
        'lblTSetpoint
        '
        Me.lblTSetpoint.Location = New System.Drawing.Point(20, 25)
        Me.lblTSetpoint.Name = "lblTSetpoint"
        Me.lblTSetpoint.Size = New System.Drawing.Size(110, 13)
        Me.lblTSetpoint.TabIndex = 6
        Me.lblTSetpoint.Text = "Setpoint"
        Me.lblTSetpoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTSetpointSummary
        '
        Me.chkTSetpointSummary.AutoSize = True
        Me.chkTSetpointSummary.Location = New System.Drawing.Point(23, 78)
        Me.chkTSetpointSummary.Name = "chkTSetpointSummary"
        Me.chkTSetpointSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkTSetpointSummary.TabIndex = 4
        Me.chkTSetpointSummary.Text = "Include in Summary"
        Me.chkTSetpointSummary.UseVisualStyleBackColor = True
        '
        'PanelTempDiff
        '
        Me.PanelTempDiff.Controls.Add(Me.lblTempDiffDescription)
        Me.PanelTempDiff.Controls.Add(Me.chkTempDiffWithSummary)
        Me.PanelTempDiff.Location = New System.Drawing.Point(15, 425)
        Me.PanelTempDiff.Name = "PanelTempDiff"
        Me.PanelTempDiff.Size = New System.Drawing.Size(277, 114)
        Me.PanelTempDiff.TabIndex = 30
        '
        'lblTempDiffDescription
        '
        Me.lblTempDiffDescription.Location = New System.Drawing.Point(20, 12)
        Me.lblTempDiffDescription.Name = "lblTempDiffDescription"
        Me.lblTempDiffDescription.Size = New System.Drawing.Size(249, 55)
        Me.lblTempDiffDescription.TabIndex = 30
        Me.lblTempDiffDescription.Text = "A Reference Temperature logger must be selected for the calculation result to be " & _
            "displayed."
        '
        'chkTempDiffWithSummary
        '
        Me.chkTempDiffWithSummary.AutoSize = True
        Me.chkTempDiffWithSummary.Location = New System.Drawing.Point(28, 84)
        Me.chkTempDiffWithSummary.Name = "chkTempDiffWithSummary"
        Me.chkTempDiffWithSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkTempDiffWithSummary.TabIndex = 4
        Me.chkTempDiffWithSummary.Text = "Include in Summary"
        Me.chkTempDiffWithSummary.UseVisualStyleBackColor = True
        '
        'PanelGuagePSI
        '
        Me.PanelGuagePSI.Controls.Add(Me.Label2)
        Me.PanelGuagePSI.Controls.Add(Me.txtGaugeRefPSI)
        Me.PanelGuagePSI.Controls.Add(Me.lblRefGuagePSI)
        Me.PanelGuagePSI.Controls.Add(Me.chkGuagePSIWithSummary)
        Me.PanelGuagePSI.Location = New System.Drawing.Point(320, 425)
        Me.PanelGuagePSI.Name = "PanelGuagePSI"
        Me.PanelGuagePSI.Size = New System.Drawing.Size(277, 114)
        Me.PanelGuagePSI.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(249, 46)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "The Reference Pressure will be subtracted from all absolute pressure measurements" & _
            "."
        '
        'txtGaugeRefPSI
        '
        Me.txtGaugeRefPSI.Location = New System.Drawing.Point(157, 9)
        Me.txtGaugeRefPSI.Name = "txtGaugeRefPSI"
        Me.txtGaugeRefPSI.Size = New System.Drawing.Size(57, 20)
        Me.txtGaugeRefPSI.TabIndex = 7
        Me.txtGaugeRefPSI.Text = "14.69"
        '
        'lblRefGuagePSI
        '
        Me.lblRefGuagePSI.Location = New System.Drawing.Point(3, 12)
        Me.lblRefGuagePSI.Name = "lblRefGuagePSI"
        Me.lblRefGuagePSI.Size = New System.Drawing.Size(148, 13)
        Me.lblRefGuagePSI.TabIndex = 6
        Me.lblRefGuagePSI.Text = "Reference Pressure"
        Me.lblRefGuagePSI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkGuagePSIWithSummary
        '
        Me.chkGuagePSIWithSummary.AutoSize = True
        Me.chkGuagePSIWithSummary.Location = New System.Drawing.Point(16, 86)
        Me.chkGuagePSIWithSummary.Name = "chkGuagePSIWithSummary"
        Me.chkGuagePSIWithSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkGuagePSIWithSummary.TabIndex = 4
        Me.chkGuagePSIWithSummary.Text = "Include in Summary"
        Me.chkGuagePSIWithSummary.UseVisualStyleBackColor = True
        '
        'PanelDiffPressure
        '
        Me.PanelDiffPressure.Controls.Add(Me.lblDifferentialPSIDescription)
        Me.PanelDiffPressure.Controls.Add(Me.chkDiffPRessureInSummary)
        Me.PanelDiffPressure.Location = New System.Drawing.Point(320, 296)
        Me.PanelDiffPressure.Name = "PanelDiffPressure"
        Me.PanelDiffPressure.Size = New System.Drawing.Size(277, 114)
        Me.PanelDiffPressure.TabIndex = 32
        '
        'lblDifferentialPSIDescription
        '
        Me.lblDifferentialPSIDescription.Location = New System.Drawing.Point(13, 9)
        Me.lblDifferentialPSIDescription.Name = "lblDifferentialPSIDescription"
        Me.lblDifferentialPSIDescription.Size = New System.Drawing.Size(249, 66)
        Me.lblDifferentialPSIDescription.TabIndex = 29
        Me.lblDifferentialPSIDescription.Text = "A Reference Pressure logger must be selected for the calculation result to be dis" & _
            "played"
        '
        'chkDiffPRessureInSummary
        '
        Me.chkDiffPRessureInSummary.AutoSize = True
        Me.chkDiffPRessureInSummary.Location = New System.Drawing.Point(16, 78)
        Me.chkDiffPRessureInSummary.Name = "chkDiffPRessureInSummary"
        Me.chkDiffPRessureInSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkDiffPRessureInSummary.TabIndex = 4
        Me.chkDiffPRessureInSummary.Text = "Include in Summary"
        Me.chkDiffPRessureInSummary.UseVisualStyleBackColor = True
        '
        'PanelSatSteamPcnt
        '
        Me.PanelSatSteamPcnt.Controls.Add(Me.lblSatSteamPcntTempUnit)
        Me.PanelSatSteamPcnt.Controls.Add(Me.txtSatSTeamMaxPcntLim)
        Me.PanelSatSteamPcnt.Controls.Add(Me.lblSatSteamPcntMaxPcntLimit)
        Me.PanelSatSteamPcnt.Controls.Add(Me.txtSatSTeamLowTLim)
        Me.PanelSatSteamPcnt.Controls.Add(Me.lblSatSteamPcnt_LowTlimit)
        Me.PanelSatSteamPcnt.Controls.Add(Me.chkSatSteamPCntWithSummary)
        Me.PanelSatSteamPcnt.Controls.Add(Me.lblSatSteamPcnt)
        Me.PanelSatSteamPcnt.Location = New System.Drawing.Point(639, 176)
        Me.PanelSatSteamPcnt.Name = "PanelSatSteamPcnt"
        Me.PanelSatSteamPcnt.Size = New System.Drawing.Size(336, 114)
        Me.PanelSatSteamPcnt.TabIndex = 33
        '
        'lblSatSteamPcntTempUnit
        '
        Me.lblSatSteamPcntTempUnit.AutoSize = True
        Me.lblSatSteamPcntTempUnit.Location = New System.Drawing.Point(276, 47)
        Me.lblSatSteamPcntTempUnit.Name = "lblSatSteamPcntTempUnit"
        Me.lblSatSteamPcntTempUnit.Size = New System.Drawing.Size(21, 13)
        Me.lblSatSteamPcntTempUnit.TabIndex = 27
        Me.lblSatSteamPcntTempUnit.Text = "° C"
        Me.lblSatSteamPcntTempUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSatSTeamMaxPcntLim
        '
        Me.txtSatSTeamMaxPcntLim.Location = New System.Drawing.Point(213, 64)
        Me.txtSatSTeamMaxPcntLim.Name = "txtSatSTeamMaxPcntLim"
        Me.txtSatSTeamMaxPcntLim.Size = New System.Drawing.Size(57, 20)
        Me.txtSatSTeamMaxPcntLim.TabIndex = 11
        Me.txtSatSTeamMaxPcntLim.Text = "110"
        '
        'lblSatSteamPcntMaxPcntLimit
        '
        Me.lblSatSteamPcntMaxPcntLimit.Location = New System.Drawing.Point(30, 67)
        Me.lblSatSteamPcntMaxPcntLimit.Name = "lblSatSteamPcntMaxPcntLimit"
        Me.lblSatSteamPcntMaxPcntLimit.Size = New System.Drawing.Size(177, 17)
        Me.lblSatSteamPcntMaxPcntLimit.TabIndex = 10
        Me.lblSatSteamPcntMaxPcntLimit.Text = "Max. % Limit:"
        Me.lblSatSteamPcntMaxPcntLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSatSTeamLowTLim
        '
        Me.txtSatSTeamLowTLim.Location = New System.Drawing.Point(213, 44)
        Me.txtSatSTeamLowTLim.Name = "txtSatSTeamLowTLim"
        Me.txtSatSTeamLowTLim.Size = New System.Drawing.Size(57, 20)
        Me.txtSatSTeamLowTLim.TabIndex = 9
        Me.txtSatSTeamLowTLim.Text = "50"
        '
        'lblSatSteamPcnt_LowTlimit
        '
        Me.lblSatSteamPcnt_LowTlimit.Location = New System.Drawing.Point(8, 47)
        Me.lblSatSteamPcnt_LowTlimit.Name = "lblSatSteamPcnt_LowTlimit"
        Me.lblSatSteamPcnt_LowTlimit.Size = New System.Drawing.Size(199, 13)
        Me.lblSatSteamPcnt_LowTlimit.TabIndex = 8
        Me.lblSatSteamPcnt_LowTlimit.Text = "Low Temperature Limit: "
        Me.lblSatSteamPcnt_LowTlimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSatSteamPCntWithSummary
        '
        Me.chkSatSteamPCntWithSummary.AutoSize = True
        Me.chkSatSteamPCntWithSummary.Location = New System.Drawing.Point(24, 90)
        Me.chkSatSteamPCntWithSummary.Name = "chkSatSteamPCntWithSummary"
        Me.chkSatSteamPCntWithSummary.Size = New System.Drawing.Size(118, 17)
        Me.chkSatSteamPCntWithSummary.TabIndex = 3
        Me.chkSatSteamPCntWithSummary.Text = "Include in Summary"
        Me.chkSatSteamPCntWithSummary.UseVisualStyleBackColor = True
        '
        'lblSatSteamPcnt
        '
        Me.lblSatSteamPcnt.Location = New System.Drawing.Point(5, 3)
        Me.lblSatSteamPcnt.Name = "lblSatSteamPcnt"
        Me.lblSatSteamPcnt.Size = New System.Drawing.Size(325, 45)
        Me.lblSatSteamPcnt.TabIndex = 0
        Me.lblSatSteamPcnt.Text = "A Reference temperature logger must be selected for the calculation result to be " & _
            "displayed"
        '
        'PanelConveySpeed
        '
        Me.PanelConveySpeed.Controls.Add(Me.cmbConveyorLengthUnit)
        Me.PanelConveySpeed.Controls.Add(Me.rbConveyorPerMinute)
        Me.PanelConveySpeed.Controls.Add(Me.rbConveyorPerSecond)
        Me.PanelConveySpeed.Controls.Add(Me.txtConveyLength)
        Me.PanelConveySpeed.Controls.Add(Me.Label5)
        Me.PanelConveySpeed.Location = New System.Drawing.Point(639, 305)
        Me.PanelConveySpeed.Name = "PanelConveySpeed"
        Me.PanelConveySpeed.Size = New System.Drawing.Size(336, 114)
        Me.PanelConveySpeed.TabIndex = 30
        '
        'cmbConveyorLengthUnit
        '
        Me.cmbConveyorLengthUnit.FormattingEnabled = True
        Me.cmbConveyorLengthUnit.Items.AddRange(New Object() {"Feet", "Inches", "Meters", "Centimeters"})
        Me.cmbConveyorLengthUnit.Location = New System.Drawing.Point(199, 22)
        Me.cmbConveyorLengthUnit.Name = "cmbConveyorLengthUnit"
        Me.cmbConveyorLengthUnit.Size = New System.Drawing.Size(121, 21)
        Me.cmbConveyorLengthUnit.TabIndex = 34
        '
        'rbConveyorPerMinute
        '
        Me.rbConveyorPerMinute.AutoSize = True
        Me.rbConveyorPerMinute.Checked = True
        Me.rbConveyorPerMinute.Location = New System.Drawing.Point(136, 55)
        Me.rbConveyorPerMinute.Name = "rbConveyorPerMinute"
        Me.rbConveyorPerMinute.Size = New System.Drawing.Size(76, 17)
        Me.rbConveyorPerMinute.TabIndex = 33
        Me.rbConveyorPerMinute.TabStop = True
        Me.rbConveyorPerMinute.Text = "Per Minute"
        Me.rbConveyorPerMinute.UseVisualStyleBackColor = True
        '
        'rbConveyorPerSecond
        '
        Me.rbConveyorPerSecond.AutoSize = True
        Me.rbConveyorPerSecond.Location = New System.Drawing.Point(136, 80)
        Me.rbConveyorPerSecond.Name = "rbConveyorPerSecond"
        Me.rbConveyorPerSecond.Size = New System.Drawing.Size(81, 17)
        Me.rbConveyorPerSecond.TabIndex = 32
        Me.rbConveyorPerSecond.Text = "Per Second"
        Me.rbConveyorPerSecond.UseVisualStyleBackColor = True
        '
        'txtConveyLength
        '
        Me.txtConveyLength.Location = New System.Drawing.Point(136, 22)
        Me.txtConveyLength.Name = "txtConveyLength"
        Me.txtConveyLength.Size = New System.Drawing.Size(57, 20)
        Me.txtConveyLength.TabIndex = 7
        Me.txtConveyLength.Text = "50"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(33, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Conveyor Length:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DTCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(992, 559)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelConveySpeed)
        Me.Controls.Add(Me.PanelSatSteamPcnt)
        Me.Controls.Add(Me.PanelDiffPressure)
        Me.Controls.Add(Me.PanelGuagePSI)
        Me.Controls.Add(Me.PanelTempDiff)
        Me.Controls.Add(Me.PanelTSetpoint)
        Me.Controls.Add(Me.PanelDewPoint)
        Me.Controls.Add(Me.PanelLethality)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelSteam)
        Me.Controls.Add(Me.txtReportComment)
        Me.Controls.Add(Me.lblReport)
        Me.Controls.Add(Me.PanelMKT)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.ButAccept)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DTCalc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Lethality"
        Me.PanelDewPoint.ResumeLayout(False)
        Me.PanelDewPoint.PerformLayout()
        Me.PanelMKT.ResumeLayout(False)
        Me.PanelMKT.PerformLayout()
        Me.PanelLethality.ResumeLayout(False)
        Me.PanelLethality.PerformLayout()
        Me.PanelSteam.ResumeLayout(False)
        Me.PanelSteam.PerformLayout()
        Me.PanelTSetpoint.ResumeLayout(False)
        Me.PanelTSetpoint.PerformLayout()
        Me.PanelTempDiff.ResumeLayout(False)
        Me.PanelTempDiff.PerformLayout()
        Me.PanelGuagePSI.ResumeLayout(False)
        Me.PanelGuagePSI.PerformLayout()
        Me.PanelDiffPressure.ResumeLayout(False)
        Me.PanelDiffPressure.PerformLayout()
        Me.PanelSatSteamPcnt.ResumeLayout(False)
        Me.PanelSatSteamPcnt.PerformLayout()
        Me.PanelConveySpeed.ResumeLayout(False)
        Me.PanelConveySpeed.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButAccept As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents PanelDewPoint As System.Windows.Forms.Panel
    Friend WithEvents PanelMKT As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMKTTLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMKTAct As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PanelLethality As System.Windows.Forms.Panel
    Friend WithEvents chkUseSciNot As System.Windows.Forms.CheckBox
    Friend WithEvents txtL_Thresh As System.Windows.Forms.TextBox
    Friend WithEvents txtL_Z As System.Windows.Forms.TextBox
    Friend WithEvents lblL_Thresh As System.Windows.Forms.Label
    Friend WithEvents lblL_Z As System.Windows.Forms.Label
    Friend WithEvents txtL_TX As System.Windows.Forms.TextBox
    Friend WithEvents lblL_Tx As System.Windows.Forms.Label
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents txtReportComment As System.Windows.Forms.TextBox
    Friend WithEvents chkFinalOnly As System.Windows.Forms.CheckBox
    Friend WithEvents PanelSteam As System.Windows.Forms.Panel
    Friend WithEvents lblSteam As System.Windows.Forms.Label
    Friend WithEvents chkSteamWithSummary As System.Windows.Forms.CheckBox
    Friend WithEvents chkDewPointIncludeInSummary As System.Windows.Forms.CheckBox
    Friend WithEvents lblUnitThresh As System.Windows.Forms.Label
    Friend WithEvents lblUnitTx As System.Windows.Forms.Label
    Friend WithEvents lblL_Unit As System.Windows.Forms.Label
    Friend WithEvents txtL_Unit As System.Windows.Forms.TextBox
    Friend WithEvents rbL_TimeBaseSec As System.Windows.Forms.RadioButton
    Friend WithEvents rbL_TimeBaseMin As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelTSetpoint As System.Windows.Forms.Panel
    Friend WithEvents lblTSetpointUnit As System.Windows.Forms.Label
    Friend WithEvents txtTSetpoint As System.Windows.Forms.TextBox
    Friend WithEvents lblTSetpoint As System.Windows.Forms.Label
    Friend WithEvents chkTSetpointSummary As System.Windows.Forms.CheckBox
    Friend WithEvents PanelTempDiff As System.Windows.Forms.Panel
    Friend WithEvents chkTempDiffWithSummary As System.Windows.Forms.CheckBox
    Friend WithEvents PanelGuagePSI As System.Windows.Forms.Panel
    Friend WithEvents txtGaugeRefPSI As System.Windows.Forms.TextBox
    Friend WithEvents lblRefGuagePSI As System.Windows.Forms.Label
    Friend WithEvents chkGuagePSIWithSummary As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelDiffPressure As System.Windows.Forms.Panel
    Friend WithEvents chkDiffPRessureInSummary As System.Windows.Forms.CheckBox
    Friend WithEvents lblDifferentialPSIDescription As System.Windows.Forms.Label
    Friend WithEvents lblTempDiffDescription As System.Windows.Forms.Label
    Friend WithEvents PanelSatSteamPcnt As System.Windows.Forms.Panel
    Friend WithEvents chkSatSteamPCntWithSummary As System.Windows.Forms.CheckBox
    Friend WithEvents lblSatSteamPcnt As System.Windows.Forms.Label
    Friend WithEvents lblSatSteamPcntTempUnit As System.Windows.Forms.Label
    Friend WithEvents txtSatSTeamMaxPcntLim As System.Windows.Forms.TextBox
    Friend WithEvents lblSatSteamPcntMaxPcntLimit As System.Windows.Forms.Label
    Friend WithEvents txtSatSTeamLowTLim As System.Windows.Forms.TextBox
    Friend WithEvents lblSatSteamPcnt_LowTlimit As System.Windows.Forms.Label
    Friend WithEvents PanelConveySpeed As System.Windows.Forms.Panel
    Friend WithEvents rbConveyorPerSecond As System.Windows.Forms.RadioButton
    Friend WithEvents txtConveyLength As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbConveyorLengthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents rbConveyorPerMinute As System.Windows.Forms.RadioButton
    Friend WithEvents butPic10Base As System.Windows.Forms.Button
    Friend WithEvents chkUseTrapezoidal As System.Windows.Forms.CheckBox
End Class
