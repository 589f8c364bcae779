<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmIxteTec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIxteTec))
        Me.lblEVENTID = New System.Windows.Forms.Label()
        Me.txtEVENTID = New System.Windows.Forms.TextBox()
        Me.lblEventSubId = New System.Windows.Forms.Label()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tmrEventChange = New System.Windows.Forms.Timer(Me.components)
        Me.grpScoringSlalom = New System.Windows.Forms.GroupBox()
        Me.lblPD_SpeedRope = New System.Windows.Forms.Label()
        Me.lblPD_Score = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblPD_Pass = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPD_Round = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblPD_AthleteName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpWaterSkiConnect = New System.Windows.Forms.GroupBox()
        Me.txtWSCPin = New System.Windows.Forms.TextBox()
        Me.lblWSCPin = New System.Windows.Forms.Label()
        Me.txtEVENTSUBID = New System.Windows.Forms.TextBox()
        Me.lstLog = New System.Windows.Forms.ListView()
        Me.tmrExit = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkEyeTrick = New System.Windows.Forms.CheckBox()
        Me.rdoFunctionT = New System.Windows.Forms.RadioButton()
        Me.rdoFunctionS = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBMDConnect = New System.Windows.Forms.Button()
        Me.txtBMDIPAddress = New System.Windows.Forms.TextBox()
        Me.lblBMDStatus = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tmrBMDConnectCheck = New System.Windows.Forms.Timer(Me.components)
        Me.btnBMDRecord = New System.Windows.Forms.Button()
        Me.btnBMDPlay100 = New System.Windows.Forms.Button()
        Me.btnBMDStop = New System.Windows.Forms.Button()
        Me.btnTrickLoadStartList = New System.Windows.Forms.Button()
        Me.lstClipList = New System.Windows.Forms.ListBox()
        Me.lblNewStartList = New System.Windows.Forms.Label()
        Me.cmbStartList = New System.Windows.Forms.ComboBox()
        Me.btnBMDPlay80 = New System.Windows.Forms.Button()
        Me.lblStartList = New System.Windows.Forms.Label()
        Me.cmbTrickPass = New System.Windows.Forms.ComboBox()
        Me.grpScoringTrick = New System.Windows.Forms.GroupBox()
        Me.cmbTrickStartLists = New System.Windows.Forms.ComboBox()
        Me.cmbSlalomSpeed = New System.Windows.Forms.ComboBox()
        Me.cmbSlalomRope = New System.Windows.Forms.ComboBox()
        Me.lblTrickPass = New System.Windows.Forms.Label()
        Me.lblSlalomSpeed = New System.Windows.Forms.Label()
        Me.lblSlalomRope = New System.Windows.Forms.Label()
        Me.lblSlalomSkier = New System.Windows.Forms.Label()
        Me.txtSlalomCurrentSkier = New System.Windows.Forms.TextBox()
        Me.btnBMDPause = New System.Windows.Forms.Button()
        Me.btnBMDFwd5 = New System.Windows.Forms.Button()
        Me.btnBMDBwd5 = New System.Windows.Forms.Button()
        Me.tmrBMDcheckStillConnected = New System.Windows.Forms.Timer(Me.components)
        Me.lblSlalomRopeColour = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblStorageLeft = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tmrCheckTransportStatus = New System.Windows.Forms.Timer(Me.components)
        Me.lblCurrStartList = New System.Windows.Forms.Label()
        Me.tmrBMDRecordLimit = New System.Windows.Forms.Timer(Me.components)
        Me.chkPhantom = New System.Windows.Forms.CheckBox()
        Me.lblPhantom = New System.Windows.Forms.Label()
        Me.btnBMDGoLive = New System.Windows.Forms.Button()
        Me.grpScoringSlalom.SuspendLayout()
        Me.grpWaterSkiConnect.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpScoringTrick.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEVENTID
        '
        Me.lblEVENTID.AutoSize = True
        Me.lblEVENTID.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lblEVENTID.ForeColor = System.Drawing.Color.Navy
        Me.lblEVENTID.Location = New System.Drawing.Point(8, 23)
        Me.lblEVENTID.Name = "lblEVENTID"
        Me.lblEVENTID.Size = New System.Drawing.Size(62, 17)
        Me.lblEVENTID.TabIndex = 0
        Me.lblEVENTID.Text = "Event ID"
        '
        'txtEVENTID
        '
        Me.txtEVENTID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEVENTID.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txtEVENTID.ForeColor = System.Drawing.Color.Navy
        Me.txtEVENTID.Location = New System.Drawing.Point(102, 20)
        Me.txtEVENTID.Name = "txtEVENTID"
        Me.txtEVENTID.Size = New System.Drawing.Size(162, 24)
        Me.txtEVENTID.TabIndex = 1
        '
        'lblEventSubId
        '
        Me.lblEventSubId.AutoSize = True
        Me.lblEventSubId.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lblEventSubId.ForeColor = System.Drawing.Color.Navy
        Me.lblEventSubId.Location = New System.Drawing.Point(8, 53)
        Me.lblEventSubId.Name = "lblEventSubId"
        Me.lblEventSubId.Size = New System.Drawing.Size(91, 17)
        Me.lblEventSubId.TabIndex = 2
        Me.lblEventSubId.Text = "Sub ID / Lake"
        '
        'btnConnect
        '
        Me.btnConnect.BackColor = System.Drawing.Color.Navy
        Me.btnConnect.Font = New System.Drawing.Font("Tahoma", 14.0!)
        Me.btnConnect.ForeColor = System.Drawing.Color.White
        Me.btnConnect.Location = New System.Drawing.Point(268, 17)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(112, 56)
        Me.btnConnect.TabIndex = 3
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = False
        Me.btnConnect.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Red
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(8, 80)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(372, 30)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "Not Connected"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrEventChange
        '
        Me.tmrEventChange.Interval = 15000
        '
        'grpScoringSlalom
        '
        Me.grpScoringSlalom.BackColor = System.Drawing.Color.White
        Me.grpScoringSlalom.Controls.Add(Me.lblPD_SpeedRope)
        Me.grpScoringSlalom.Controls.Add(Me.lblPD_Score)
        Me.grpScoringSlalom.Controls.Add(Me.Label17)
        Me.grpScoringSlalom.Controls.Add(Me.lblPD_Pass)
        Me.grpScoringSlalom.Controls.Add(Me.Label5)
        Me.grpScoringSlalom.Controls.Add(Me.lblPD_Round)
        Me.grpScoringSlalom.Controls.Add(Me.Label4)
        Me.grpScoringSlalom.Controls.Add(Me.lblPD_AthleteName)
        Me.grpScoringSlalom.Controls.Add(Me.Label2)
        Me.grpScoringSlalom.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grpScoringSlalom.ForeColor = System.Drawing.Color.Navy
        Me.grpScoringSlalom.Location = New System.Drawing.Point(8, 122)
        Me.grpScoringSlalom.Name = "grpScoringSlalom"
        Me.grpScoringSlalom.Size = New System.Drawing.Size(387, 108)
        Me.grpScoringSlalom.TabIndex = 6
        Me.grpScoringSlalom.TabStop = False
        Me.grpScoringSlalom.Text = "Information from Scoring"
        Me.grpScoringSlalom.Visible = False
        '
        'lblPD_SpeedRope
        '
        Me.lblPD_SpeedRope.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPD_SpeedRope.Location = New System.Drawing.Point(277, 21)
        Me.lblPD_SpeedRope.Name = "lblPD_SpeedRope"
        Me.lblPD_SpeedRope.Size = New System.Drawing.Size(69, 26)
        Me.lblPD_SpeedRope.TabIndex = 20
        Me.lblPD_SpeedRope.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPD_Score
        '
        Me.lblPD_Score.Location = New System.Drawing.Point(196, 48)
        Me.lblPD_Score.Name = "lblPD_Score"
        Me.lblPD_Score.Size = New System.Drawing.Size(184, 26)
        Me.lblPD_Score.TabIndex = 17
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(130, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 14)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Last Score:"
        '
        'lblPD_Pass
        '
        Me.lblPD_Pass.Location = New System.Drawing.Point(105, 48)
        Me.lblPD_Pass.Name = "lblPD_Pass"
        Me.lblPD_Pass.Size = New System.Drawing.Size(20, 26)
        Me.lblPD_Pass.TabIndex = 5
        Me.lblPD_Pass.Text = "3"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(72, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 14)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Pass:"
        '
        'lblPD_Round
        '
        Me.lblPD_Round.Location = New System.Drawing.Point(54, 48)
        Me.lblPD_Round.Name = "lblPD_Round"
        Me.lblPD_Round.Size = New System.Drawing.Size(16, 26)
        Me.lblPD_Round.TabIndex = 5
        Me.lblPD_Round.Text = "5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 14)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Round:"
        '
        'lblPD_AthleteName
        '
        Me.lblPD_AthleteName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPD_AthleteName.Location = New System.Drawing.Point(48, 22)
        Me.lblPD_AthleteName.Name = "lblPD_AthleteName"
        Me.lblPD_AthleteName.Size = New System.Drawing.Size(216, 26)
        Me.lblPD_AthleteName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 14)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Skier:"
        '
        'grpWaterSkiConnect
        '
        Me.grpWaterSkiConnect.Controls.Add(Me.txtWSCPin)
        Me.grpWaterSkiConnect.Controls.Add(Me.lblWSCPin)
        Me.grpWaterSkiConnect.Controls.Add(Me.btnConnect)
        Me.grpWaterSkiConnect.Controls.Add(Me.txtEVENTID)
        Me.grpWaterSkiConnect.Controls.Add(Me.lblStatus)
        Me.grpWaterSkiConnect.Controls.Add(Me.lblEventSubId)
        Me.grpWaterSkiConnect.Controls.Add(Me.lblEVENTID)
        Me.grpWaterSkiConnect.Controls.Add(Me.txtEVENTSUBID)
        Me.grpWaterSkiConnect.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.grpWaterSkiConnect.ForeColor = System.Drawing.Color.Navy
        Me.grpWaterSkiConnect.Location = New System.Drawing.Point(8, 0)
        Me.grpWaterSkiConnect.Name = "grpWaterSkiConnect"
        Me.grpWaterSkiConnect.Size = New System.Drawing.Size(387, 118)
        Me.grpWaterSkiConnect.TabIndex = 1
        Me.grpWaterSkiConnect.TabStop = False
        Me.grpWaterSkiConnect.Text = "WaterSkiConnect"
        '
        'txtWSCPin
        '
        Me.txtWSCPin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWSCPin.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtWSCPin.ForeColor = System.Drawing.Color.Navy
        Me.txtWSCPin.Location = New System.Drawing.Point(330, 26)
        Me.txtWSCPin.Name = "txtWSCPin"
        Me.txtWSCPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtWSCPin.Size = New System.Drawing.Size(41, 22)
        Me.txtWSCPin.TabIndex = 7
        Me.txtWSCPin.Text = "0000"
        Me.txtWSCPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtWSCPin.Visible = False
        '
        'lblWSCPin
        '
        Me.lblWSCPin.AutoSize = True
        Me.lblWSCPin.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblWSCPin.ForeColor = System.Drawing.Color.Navy
        Me.lblWSCPin.Location = New System.Drawing.Point(287, 29)
        Me.lblWSCPin.Name = "lblWSCPin"
        Me.lblWSCPin.Size = New System.Drawing.Size(27, 14)
        Me.lblWSCPin.TabIndex = 6
        Me.lblWSCPin.Text = "Pin:"
        Me.lblWSCPin.Visible = False
        '
        'txtEVENTSUBID
        '
        Me.txtEVENTSUBID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEVENTSUBID.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txtEVENTSUBID.ForeColor = System.Drawing.Color.Navy
        Me.txtEVENTSUBID.Location = New System.Drawing.Point(102, 49)
        Me.txtEVENTSUBID.Name = "txtEVENTSUBID"
        Me.txtEVENTSUBID.Size = New System.Drawing.Size(162, 24)
        Me.txtEVENTSUBID.TabIndex = 2
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lstLog.HideSelection = False
        Me.lstLog.Location = New System.Drawing.Point(8, 299)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(387, 246)
        Me.lstLog.TabIndex = 13
        Me.lstLog.TabStop = False
        Me.lstLog.UseCompatibleStateImageBehavior = False
        Me.lstLog.View = System.Windows.Forms.View.List
        Me.lstLog.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkEyeTrick)
        Me.GroupBox1.Controls.Add(Me.rdoFunctionT)
        Me.GroupBox1.Controls.Add(Me.rdoFunctionS)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnBMDConnect)
        Me.GroupBox1.Controls.Add(Me.txtBMDIPAddress)
        Me.GroupBox1.Controls.Add(Me.lblBMDStatus)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(404, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 118)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BlackMagic Shuttle HD"
        '
        'chkEyeTrick
        '
        Me.chkEyeTrick.AutoSize = True
        Me.chkEyeTrick.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEyeTrick.ForeColor = System.Drawing.Color.Navy
        Me.chkEyeTrick.Location = New System.Drawing.Point(238, 53)
        Me.chkEyeTrick.Name = "chkEyeTrick"
        Me.chkEyeTrick.Size = New System.Drawing.Size(78, 21)
        Me.chkEyeTrick.TabIndex = 40
        Me.chkEyeTrick.Text = "eyeTrick"
        Me.chkEyeTrick.UseVisualStyleBackColor = True
        Me.chkEyeTrick.Visible = False
        '
        'rdoFunctionT
        '
        Me.rdoFunctionT.AutoSize = True
        Me.rdoFunctionT.Checked = True
        Me.rdoFunctionT.Location = New System.Drawing.Point(173, 52)
        Me.rdoFunctionT.Name = "rdoFunctionT"
        Me.rdoFunctionT.Size = New System.Drawing.Size(61, 21)
        Me.rdoFunctionT.TabIndex = 6
        Me.rdoFunctionT.TabStop = True
        Me.rdoFunctionT.Text = "Tricks"
        Me.rdoFunctionT.UseVisualStyleBackColor = True
        '
        'rdoFunctionS
        '
        Me.rdoFunctionS.AutoSize = True
        Me.rdoFunctionS.Location = New System.Drawing.Point(95, 52)
        Me.rdoFunctionS.Name = "rdoFunctionS"
        Me.rdoFunctionS.Size = New System.Drawing.Size(65, 21)
        Me.rdoFunctionS.TabIndex = 5
        Me.rdoFunctionS.Text = "Slalom"
        Me.rdoFunctionS.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(8, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Event"
        '
        'btnBMDConnect
        '
        Me.btnBMDConnect.BackColor = System.Drawing.Color.Navy
        Me.btnBMDConnect.Font = New System.Drawing.Font("Tahoma", 14.0!)
        Me.btnBMDConnect.ForeColor = System.Drawing.Color.White
        Me.btnBMDConnect.Location = New System.Drawing.Point(343, 17)
        Me.btnBMDConnect.Name = "btnBMDConnect"
        Me.btnBMDConnect.Size = New System.Drawing.Size(112, 56)
        Me.btnBMDConnect.TabIndex = 7
        Me.btnBMDConnect.Text = "Connect"
        Me.btnBMDConnect.UseVisualStyleBackColor = False
        '
        'txtBMDIPAddress
        '
        Me.txtBMDIPAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBMDIPAddress.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txtBMDIPAddress.ForeColor = System.Drawing.Color.Navy
        Me.txtBMDIPAddress.Location = New System.Drawing.Point(91, 20)
        Me.txtBMDIPAddress.Name = "txtBMDIPAddress"
        Me.txtBMDIPAddress.Size = New System.Drawing.Size(197, 24)
        Me.txtBMDIPAddress.TabIndex = 4
        '
        'lblBMDStatus
        '
        Me.lblBMDStatus.BackColor = System.Drawing.Color.Red
        Me.lblBMDStatus.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBMDStatus.ForeColor = System.Drawing.Color.White
        Me.lblBMDStatus.Location = New System.Drawing.Point(8, 80)
        Me.lblBMDStatus.Name = "lblBMDStatus"
        Me.lblBMDStatus.Size = New System.Drawing.Size(450, 30)
        Me.lblBMDStatus.TabIndex = 5
        Me.lblBMDStatus.Text = "Not Connected"
        Me.lblBMDStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(8, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 17)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "IP Address"
        '
        'tmrBMDConnectCheck
        '
        Me.tmrBMDConnectCheck.Enabled = True
        '
        'btnBMDRecord
        '
        Me.btnBMDRecord.BackColor = System.Drawing.Color.Red
        Me.btnBMDRecord.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDRecord.ForeColor = System.Drawing.Color.White
        Me.btnBMDRecord.Image = CType(resources.GetObject("btnBMDRecord.Image"), System.Drawing.Image)
        Me.btnBMDRecord.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDRecord.Location = New System.Drawing.Point(727, 190)
        Me.btnBMDRecord.Name = "btnBMDRecord"
        Me.btnBMDRecord.Size = New System.Drawing.Size(136, 40)
        Me.btnBMDRecord.TabIndex = 14
        Me.btnBMDRecord.Text = "   Record"
        Me.btnBMDRecord.UseVisualStyleBackColor = False
        '
        'btnBMDPlay100
        '
        Me.btnBMDPlay100.BackColor = System.Drawing.Color.DarkGreen
        Me.btnBMDPlay100.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDPlay100.ForeColor = System.Drawing.Color.White
        Me.btnBMDPlay100.Location = New System.Drawing.Point(727, 288)
        Me.btnBMDPlay100.Name = "btnBMDPlay100"
        Me.btnBMDPlay100.Size = New System.Drawing.Size(136, 40)
        Me.btnBMDPlay100.TabIndex = 16
        Me.btnBMDPlay100.Text = "Play 100%"
        Me.btnBMDPlay100.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDPlay100.UseVisualStyleBackColor = False
        '
        'btnBMDStop
        '
        Me.btnBMDStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBMDStop.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDStop.ForeColor = System.Drawing.Color.Navy
        Me.btnBMDStop.Image = CType(resources.GetObject("btnBMDStop.Image"), System.Drawing.Image)
        Me.btnBMDStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDStop.Location = New System.Drawing.Point(726, 243)
        Me.btnBMDStop.Name = "btnBMDStop"
        Me.btnBMDStop.Size = New System.Drawing.Size(136, 40)
        Me.btnBMDStop.TabIndex = 15
        Me.btnBMDStop.Text = "  Stop "
        Me.btnBMDStop.UseVisualStyleBackColor = True
        '
        'btnTrickLoadStartList
        '
        Me.btnTrickLoadStartList.BackColor = System.Drawing.Color.White
        Me.btnTrickLoadStartList.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrickLoadStartList.ForeColor = System.Drawing.Color.Navy
        Me.btnTrickLoadStartList.Location = New System.Drawing.Point(9, 71)
        Me.btnTrickLoadStartList.Name = "btnTrickLoadStartList"
        Me.btnTrickLoadStartList.Size = New System.Drawing.Size(371, 33)
        Me.btnTrickLoadStartList.TabIndex = 21
        Me.btnTrickLoadStartList.Text = "Load Start list"
        Me.btnTrickLoadStartList.UseVisualStyleBackColor = False
        Me.btnTrickLoadStartList.Visible = False
        '
        'lstClipList
        '
        Me.lstClipList.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstClipList.FormattingEnabled = True
        Me.lstClipList.ItemHeight = 25
        Me.lstClipList.Location = New System.Drawing.Point(8, 234)
        Me.lstClipList.Name = "lstClipList"
        Me.lstClipList.Size = New System.Drawing.Size(711, 304)
        Me.lstClipList.TabIndex = 20
        Me.lstClipList.TabStop = False
        '
        'lblNewStartList
        '
        Me.lblNewStartList.BackColor = System.Drawing.Color.Red
        Me.lblNewStartList.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewStartList.ForeColor = System.Drawing.Color.White
        Me.lblNewStartList.Location = New System.Drawing.Point(9, 19)
        Me.lblNewStartList.Name = "lblNewStartList"
        Me.lblNewStartList.Size = New System.Drawing.Size(371, 19)
        Me.lblNewStartList.TabIndex = 22
        Me.lblNewStartList.Text = "New Start List Available:"
        Me.lblNewStartList.Visible = False
        '
        'cmbStartList
        '
        Me.cmbStartList.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbStartList.FormattingEnabled = True
        Me.cmbStartList.Location = New System.Drawing.Point(404, 143)
        Me.cmbStartList.Name = "cmbStartList"
        Me.cmbStartList.Size = New System.Drawing.Size(315, 33)
        Me.cmbStartList.TabIndex = 12
        Me.cmbStartList.Visible = False
        '
        'btnBMDPlay80
        '
        Me.btnBMDPlay80.BackColor = System.Drawing.Color.DarkGreen
        Me.btnBMDPlay80.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDPlay80.ForeColor = System.Drawing.Color.White
        Me.btnBMDPlay80.Location = New System.Drawing.Point(727, 329)
        Me.btnBMDPlay80.Name = "btnBMDPlay80"
        Me.btnBMDPlay80.Size = New System.Drawing.Size(136, 40)
        Me.btnBMDPlay80.TabIndex = 17
        Me.btnBMDPlay80.Text = "Play 80%"
        Me.btnBMDPlay80.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDPlay80.UseVisualStyleBackColor = False
        '
        'lblStartList
        '
        Me.lblStartList.AutoSize = True
        Me.lblStartList.ForeColor = System.Drawing.Color.Navy
        Me.lblStartList.Location = New System.Drawing.Point(407, 126)
        Me.lblStartList.Name = "lblStartList"
        Me.lblStartList.Size = New System.Drawing.Size(50, 13)
        Me.lblStartList.TabIndex = 25
        Me.lblStartList.Text = "Start List"
        Me.lblStartList.Visible = False
        '
        'cmbTrickPass
        '
        Me.cmbTrickPass.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTrickPass.FormattingEnabled = True
        Me.cmbTrickPass.Items.AddRange(New Object() {"Pass 1", "Pass 2"})
        Me.cmbTrickPass.Location = New System.Drawing.Point(404, 193)
        Me.cmbTrickPass.Name = "cmbTrickPass"
        Me.cmbTrickPass.Size = New System.Drawing.Size(121, 33)
        Me.cmbTrickPass.TabIndex = 13
        Me.cmbTrickPass.Visible = False
        '
        'grpScoringTrick
        '
        Me.grpScoringTrick.BackColor = System.Drawing.Color.White
        Me.grpScoringTrick.Controls.Add(Me.cmbTrickStartLists)
        Me.grpScoringTrick.Controls.Add(Me.lblNewStartList)
        Me.grpScoringTrick.Controls.Add(Me.btnTrickLoadStartList)
        Me.grpScoringTrick.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grpScoringTrick.ForeColor = System.Drawing.Color.Navy
        Me.grpScoringTrick.Location = New System.Drawing.Point(8, 123)
        Me.grpScoringTrick.Name = "grpScoringTrick"
        Me.grpScoringTrick.Size = New System.Drawing.Size(387, 106)
        Me.grpScoringTrick.TabIndex = 21
        Me.grpScoringTrick.TabStop = False
        Me.grpScoringTrick.Text = "Information from Scoring"
        Me.grpScoringTrick.Visible = False
        '
        'cmbTrickStartLists
        '
        Me.cmbTrickStartLists.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTrickStartLists.FormattingEnabled = True
        Me.cmbTrickStartLists.Location = New System.Drawing.Point(9, 41)
        Me.cmbTrickStartLists.Name = "cmbTrickStartLists"
        Me.cmbTrickStartLists.Size = New System.Drawing.Size(371, 27)
        Me.cmbTrickStartLists.TabIndex = 24
        Me.cmbTrickStartLists.Visible = False
        '
        'cmbSlalomSpeed
        '
        Me.cmbSlalomSpeed.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSlalomSpeed.FormattingEnabled = True
        Me.cmbSlalomSpeed.Items.AddRange(New Object() {"25", "28", "31", "34", "37", "40", "43", "46", "49", "52", "55", "58"})
        Me.cmbSlalomSpeed.Location = New System.Drawing.Point(404, 193)
        Me.cmbSlalomSpeed.Name = "cmbSlalomSpeed"
        Me.cmbSlalomSpeed.Size = New System.Drawing.Size(56, 33)
        Me.cmbSlalomSpeed.TabIndex = 9
        Me.cmbSlalomSpeed.Visible = False
        '
        'cmbSlalomRope
        '
        Me.cmbSlalomRope.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSlalomRope.FormattingEnabled = True
        Me.cmbSlalomRope.Items.AddRange(New Object() {"23.00", "18.25", "16.00", "14.25", "13.00", "12.00", "11.25", "10.75", "10.25", "9.75", "9.50"})
        Me.cmbSlalomRope.Location = New System.Drawing.Point(480, 193)
        Me.cmbSlalomRope.Name = "cmbSlalomRope"
        Me.cmbSlalomRope.Size = New System.Drawing.Size(80, 33)
        Me.cmbSlalomRope.TabIndex = 11
        Me.cmbSlalomRope.Visible = False
        '
        'lblTrickPass
        '
        Me.lblTrickPass.AutoSize = True
        Me.lblTrickPass.ForeColor = System.Drawing.Color.Navy
        Me.lblTrickPass.Location = New System.Drawing.Point(406, 177)
        Me.lblTrickPass.Name = "lblTrickPass"
        Me.lblTrickPass.Size = New System.Drawing.Size(54, 13)
        Me.lblTrickPass.TabIndex = 29
        Me.lblTrickPass.Text = "Trick Pass"
        Me.lblTrickPass.Visible = False
        '
        'lblSlalomSpeed
        '
        Me.lblSlalomSpeed.AutoSize = True
        Me.lblSlalomSpeed.ForeColor = System.Drawing.Color.Navy
        Me.lblSlalomSpeed.Location = New System.Drawing.Point(408, 178)
        Me.lblSlalomSpeed.Name = "lblSlalomSpeed"
        Me.lblSlalomSpeed.Size = New System.Drawing.Size(37, 13)
        Me.lblSlalomSpeed.TabIndex = 30
        Me.lblSlalomSpeed.Text = "Speed"
        Me.lblSlalomSpeed.Visible = False
        '
        'lblSlalomRope
        '
        Me.lblSlalomRope.AutoSize = True
        Me.lblSlalomRope.ForeColor = System.Drawing.Color.Navy
        Me.lblSlalomRope.Location = New System.Drawing.Point(496, 180)
        Me.lblSlalomRope.Name = "lblSlalomRope"
        Me.lblSlalomRope.Size = New System.Drawing.Size(32, 13)
        Me.lblSlalomRope.TabIndex = 31
        Me.lblSlalomRope.Text = "Rope"
        Me.lblSlalomRope.Visible = False
        '
        'lblSlalomSkier
        '
        Me.lblSlalomSkier.AutoSize = True
        Me.lblSlalomSkier.ForeColor = System.Drawing.Color.Navy
        Me.lblSlalomSkier.Location = New System.Drawing.Point(407, 125)
        Me.lblSlalomSkier.Name = "lblSlalomSkier"
        Me.lblSlalomSkier.Size = New System.Drawing.Size(70, 13)
        Me.lblSlalomSkier.TabIndex = 32
        Me.lblSlalomSkier.Text = "Current Skier"
        Me.lblSlalomSkier.Visible = False
        '
        'txtSlalomCurrentSkier
        '
        Me.txtSlalomCurrentSkier.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSlalomCurrentSkier.Location = New System.Drawing.Point(404, 143)
        Me.txtSlalomCurrentSkier.Name = "txtSlalomCurrentSkier"
        Me.txtSlalomCurrentSkier.Size = New System.Drawing.Size(315, 33)
        Me.txtSlalomCurrentSkier.TabIndex = 8
        Me.txtSlalomCurrentSkier.Visible = False
        '
        'btnBMDPause
        '
        Me.btnBMDPause.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDPause.ForeColor = System.Drawing.Color.Navy
        Me.btnBMDPause.Image = CType(resources.GetObject("btnBMDPause.Image"), System.Drawing.Image)
        Me.btnBMDPause.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDPause.Location = New System.Drawing.Point(727, 376)
        Me.btnBMDPause.Name = "btnBMDPause"
        Me.btnBMDPause.Size = New System.Drawing.Size(135, 32)
        Me.btnBMDPause.TabIndex = 18
        Me.btnBMDPause.Text = "  Pause"
        Me.btnBMDPause.UseVisualStyleBackColor = True
        '
        'btnBMDFwd5
        '
        Me.btnBMDFwd5.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDFwd5.ForeColor = System.Drawing.Color.Navy
        Me.btnBMDFwd5.Image = CType(resources.GetObject("btnBMDFwd5.Image"), System.Drawing.Image)
        Me.btnBMDFwd5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDFwd5.Location = New System.Drawing.Point(727, 413)
        Me.btnBMDFwd5.Name = "btnBMDFwd5"
        Me.btnBMDFwd5.Size = New System.Drawing.Size(135, 32)
        Me.btnBMDFwd5.TabIndex = 19
        Me.btnBMDFwd5.Text = "    Fwd 5s"
        Me.btnBMDFwd5.UseVisualStyleBackColor = True
        '
        'btnBMDBwd5
        '
        Me.btnBMDBwd5.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDBwd5.ForeColor = System.Drawing.Color.Navy
        Me.btnBMDBwd5.Image = CType(resources.GetObject("btnBMDBwd5.Image"), System.Drawing.Image)
        Me.btnBMDBwd5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDBwd5.Location = New System.Drawing.Point(727, 447)
        Me.btnBMDBwd5.Name = "btnBMDBwd5"
        Me.btnBMDBwd5.Size = New System.Drawing.Size(135, 32)
        Me.btnBMDBwd5.TabIndex = 20
        Me.btnBMDBwd5.Text = "    Bwd 5s"
        Me.btnBMDBwd5.UseVisualStyleBackColor = True
        '
        'tmrBMDcheckStillConnected
        '
        Me.tmrBMDcheckStillConnected.Interval = 35000
        '
        'lblSlalomRopeColour
        '
        Me.lblSlalomRopeColour.AutoSize = True
        Me.lblSlalomRopeColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSlalomRopeColour.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlalomRopeColour.ForeColor = System.Drawing.Color.White
        Me.lblSlalomRopeColour.Location = New System.Drawing.Point(579, 195)
        Me.lblSlalomRopeColour.MinimumSize = New System.Drawing.Size(50, 21)
        Me.lblSlalomRopeColour.Name = "lblSlalomRopeColour"
        Me.lblSlalomRopeColour.Size = New System.Drawing.Size(50, 31)
        Me.lblSlalomRopeColour.TabIndex = 37
        Me.lblSlalomRopeColour.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.lblStorageLeft)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(727, 481)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(136, 57)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Storage"
        '
        'lblStorageLeft
        '
        Me.lblStorageLeft.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStorageLeft.Location = New System.Drawing.Point(71, 23)
        Me.lblStorageLeft.Name = "lblStorageLeft"
        Me.lblStorageLeft.Size = New System.Drawing.Size(60, 18)
        Me.lblStorageLeft.TabIndex = 39
        Me.lblStorageLeft.Text = "%"
        Me.lblStorageLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(66, 14)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Space Left"
        '
        'tmrCheckTransportStatus
        '
        Me.tmrCheckTransportStatus.Interval = 2000
        '
        'lblCurrStartList
        '
        Me.lblCurrStartList.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrStartList.Location = New System.Drawing.Point(499, 122)
        Me.lblCurrStartList.Name = "lblCurrStartList"
        Me.lblCurrStartList.Size = New System.Drawing.Size(277, 15)
        Me.lblCurrStartList.TabIndex = 38
        Me.lblCurrStartList.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCurrStartList.Visible = False
        '
        'tmrBMDRecordLimit
        '
        Me.tmrBMDRecordLimit.Interval = 40000
        '
        'chkPhantom
        '
        Me.chkPhantom.AutoSize = True
        Me.chkPhantom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPhantom.ForeColor = System.Drawing.Color.Navy
        Me.chkPhantom.Location = New System.Drawing.Point(671, 208)
        Me.chkPhantom.Name = "chkPhantom"
        Me.chkPhantom.Size = New System.Drawing.Size(48, 17)
        Me.chkPhantom.TabIndex = 39
        Me.chkPhantom.Text = "Pass"
        Me.chkPhantom.UseVisualStyleBackColor = True
        Me.chkPhantom.Visible = False
        '
        'lblPhantom
        '
        Me.lblPhantom.AutoSize = True
        Me.lblPhantom.ForeColor = System.Drawing.Color.Navy
        Me.lblPhantom.Location = New System.Drawing.Point(671, 193)
        Me.lblPhantom.Name = "lblPhantom"
        Me.lblPhantom.Size = New System.Drawing.Size(37, 13)
        Me.lblPhantom.TabIndex = 40
        Me.lblPhantom.Text = "Empty"
        Me.lblPhantom.Visible = False
        '
        'btnBMDGoLive
        '
        Me.btnBMDGoLive.BackColor = System.Drawing.Color.LawnGreen
        Me.btnBMDGoLive.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBMDGoLive.ForeColor = System.Drawing.Color.White
        Me.btnBMDGoLive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBMDGoLive.Location = New System.Drawing.Point(726, 140)
        Me.btnBMDGoLive.Name = "btnBMDGoLive"
        Me.btnBMDGoLive.Size = New System.Drawing.Size(136, 40)
        Me.btnBMDGoLive.TabIndex = 41
        Me.btnBMDGoLive.Text = "Go Live"
        Me.btnBMDGoLive.UseVisualStyleBackColor = False
        '
        'frmIxteTec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(868, 546)
        Me.Controls.Add(Me.btnBMDGoLive)
        Me.Controls.Add(Me.lblPhantom)
        Me.Controls.Add(Me.chkPhantom)
        Me.Controls.Add(Me.lblCurrStartList)
        Me.Controls.Add(Me.grpScoringTrick)
        Me.Controls.Add(Me.grpScoringSlalom)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblSlalomRopeColour)
        Me.Controls.Add(Me.btnBMDBwd5)
        Me.Controls.Add(Me.btnBMDFwd5)
        Me.Controls.Add(Me.btnBMDPause)
        Me.Controls.Add(Me.txtSlalomCurrentSkier)
        Me.Controls.Add(Me.lblSlalomSkier)
        Me.Controls.Add(Me.lblSlalomRope)
        Me.Controls.Add(Me.lblSlalomSpeed)
        Me.Controls.Add(Me.lblTrickPass)
        Me.Controls.Add(Me.cmbSlalomRope)
        Me.Controls.Add(Me.cmbSlalomSpeed)
        Me.Controls.Add(Me.cmbTrickPass)
        Me.Controls.Add(Me.lblStartList)
        Me.Controls.Add(Me.btnBMDPlay80)
        Me.Controls.Add(Me.cmbStartList)
        Me.Controls.Add(Me.lstClipList)
        Me.Controls.Add(Me.btnBMDStop)
        Me.Controls.Add(Me.btnBMDPlay100)
        Me.Controls.Add(Me.btnBMDRecord)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.grpWaterSkiConnect)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.DarkGreen
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmIxteTec"
        Me.Text = "WaterSkiConnect Helper"
        Me.grpScoringSlalom.ResumeLayout(False)
        Me.grpScoringSlalom.PerformLayout()
        Me.grpWaterSkiConnect.ResumeLayout(False)
        Me.grpWaterSkiConnect.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpScoringTrick.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEVENTID As Label
    Friend WithEvents txtEVENTID As TextBox
    Friend WithEvents lblEventSubId As Label
    Friend WithEvents btnConnect As Button
    Friend WithEvents lblStatus As Label
    Friend WithEvents tmrEventChange As Timer
    Friend WithEvents grpScoringSlalom As GroupBox
    Friend WithEvents lblPD_Pass As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblPD_Round As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblPD_AthleteName As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents grpWaterSkiConnect As GroupBox
    Friend WithEvents lstLog As ListView
    Friend WithEvents lblPD_Score As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents txtWSCPin As TextBox
    Friend WithEvents lblWSCPin As Label
    Friend WithEvents tmrExit As Timer
    Friend WithEvents lblPD_SpeedRope As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtBMDIPAddress As TextBox
    Friend WithEvents lblBMDStatus As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents btnBMDConnect As Button
    Friend WithEvents tmrBMDConnectCheck As Timer
    Friend WithEvents btnBMDRecord As Button
    Friend WithEvents btnBMDPlay100 As Button
    Friend WithEvents rdoFunctionS As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents rdoFunctionT As RadioButton
    Friend WithEvents btnBMDStop As Button
    Friend WithEvents btnTrickLoadStartList As Button
    Friend WithEvents lstClipList As ListBox
    Friend WithEvents lblNewStartList As Label
    Friend WithEvents cmbStartList As ComboBox
    Friend WithEvents btnBMDPlay80 As Button
    Friend WithEvents lblStartList As Label
    Friend WithEvents grpScoringTrick As GroupBox
    Friend WithEvents cmbSlalomSpeed As ComboBox
    Friend WithEvents cmbSlalomRope As ComboBox
    Friend WithEvents lblTrickPass As Label
    Friend WithEvents lblSlalomSpeed As Label
    Friend WithEvents lblSlalomRope As Label
    Friend WithEvents lblSlalomSkier As Label
    Friend WithEvents txtSlalomCurrentSkier As TextBox
    Friend WithEvents btnBMDPause As Button
    Friend WithEvents btnBMDFwd5 As Button
    Friend WithEvents btnBMDBwd5 As Button
    Friend WithEvents tmrBMDcheckStillConnected As Timer
    Friend WithEvents lblSlalomRopeColour As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents lblStorageLeft As Label
    Friend WithEvents tmrCheckTransportStatus As Timer
    Friend WithEvents cmbTrickStartLists As ComboBox
    Friend WithEvents cmbTrickPass As ComboBox
    Friend WithEvents lblCurrStartList As Label
    Friend WithEvents tmrBMDRecordLimit As Timer
    Friend WithEvents chkPhantom As CheckBox
    Friend WithEvents lblPhantom As Label
    Friend WithEvents btnBMDGoLive As Button
    Friend WithEvents txtEVENTSUBID As TextBox
    Friend WithEvents chkEyeTrick As CheckBox
End Class
