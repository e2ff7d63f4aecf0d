Option Strict Off
Option Explicit On

Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.IO.File
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Math
Imports System.Threading
Imports System.ComponentModel
Imports C1.Win.C1Chart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.plHomeMain = New System.Windows.Forms.Panel
        Me.lblDescNotUpload = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblDescLastSync = New System.Windows.Forms.Label
        Me.lblDescNotPrinted = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox72 = New System.Windows.Forms.PictureBox
        Me.picUploadButton = New System.Windows.Forms.PictureBox
        Me.picPrintButton = New System.Windows.Forms.PictureBox
        Me.picSyncButton = New System.Windows.Forms.PictureBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblUploadStatus = New System.Windows.Forms.Label
        Me.lblPrintStatus = New System.Windows.Forms.Label
        Me.lblSyncStatus = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblHomeMainTitle = New System.Windows.Forms.Label
        Me.cboUUID = New System.Windows.Forms.ComboBox
        Me.cboDevice = New System.Windows.Forms.ComboBox
        Me.lblHomeTab = New System.Windows.Forms.Label
        Me.lblMyProfilesTab = New System.Windows.Forms.Label
        Me.lblAdvancedTab = New System.Windows.Forms.Label
        Me.lblHelpTab = New System.Windows.Forms.Label
        Me.plMyProfilesMain = New System.Windows.Forms.Panel
        Me.picPDF = New System.Windows.Forms.PictureBox
        Me.plReports = New System.Windows.Forms.Panel
        Me.c1ChartADPOrder2 = New C1.Win.C1Chart.C1Chart
        Me.c1ChartADPOrder1 = New C1.Win.C1Chart.C1Chart
        Me.c1ChartFollowUpProfile = New C1.Win.C1Chart.C1Chart
        Me.c1ChartCertifiedProducts = New C1.Win.C1Chart.C1Chart
        Me.c1ChartConversionRate = New C1.Win.C1Chart.C1Chart
        Me.c1ChartOrdered = New C1.Win.C1Chart.C1Chart
        Me.c1ChartTotalProfiles = New C1.Win.C1Chart.C1Chart
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.Customer_ds = New BravaNix.Customer_ds
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.plCustomerReport = New System.Windows.Forms.Panel
        Me.lblCustomerEmail = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.PictureBox65 = New System.Windows.Forms.PictureBox
        Me.PictureBox64 = New System.Windows.Forms.PictureBox
        Me.PictureBox67 = New System.Windows.Forms.PictureBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblScore = New System.Windows.Forms.Label
        Me.lblADP = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblDistributorID = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.picCustomerPhoto = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox66 = New System.Windows.Forms.PictureBox
        Me.PictureBox68 = New System.Windows.Forms.PictureBox
        Me.PictureBox69 = New System.Windows.Forms.PictureBox
        Me.PictureBox70 = New System.Windows.Forms.PictureBox
        Me.lblMostConcern = New System.Windows.Forms.Label
        Me.chkDisable = New System.Windows.Forms.CheckBox
        Me.picExitProfile = New System.Windows.Forms.PictureBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.cboReports = New System.Windows.Forms.ComboBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.picEdit = New System.Windows.Forms.PictureBox
        Me.ProfileSelector6 = New System.Windows.Forms.Label
        Me.ProfileSelector5 = New System.Windows.Forms.Label
        Me.ProfileSelector4 = New System.Windows.Forms.Label
        Me.ProfileSelector3 = New System.Windows.Forms.Label
        Me.ProfileSelector2 = New System.Windows.Forms.Label
        Me.ProfileSelector0 = New System.Windows.Forms.Label
        Me.ProfileSelector1 = New System.Windows.Forms.Label
        Me.cmdShowAll = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.picSearchButton = New System.Windows.Forms.PictureBox
        Me.picDetailViewButton = New System.Windows.Forms.PictureBox
        Me.picListViewButton = New System.Windows.Forms.PictureBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblShowProfiles = New System.Windows.Forms.Label
        Me.lblSort = New System.Windows.Forms.Label
        Me.lblSearch = New System.Windows.Forms.Label
        Me.picMerge = New System.Windows.Forms.PictureBox
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.picEmail = New System.Windows.Forms.PictureBox
        Me.picPrint = New System.Windows.Forms.PictureBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.cboSort = New System.Windows.Forms.ComboBox
        Me.picMyProfilesControlBar = New System.Windows.Forms.PictureBox
        Me.lblMyProfilesMainTitle = New System.Windows.Forms.Label
        Me.plHelpMain = New System.Windows.Forms.Panel
        Me.plHelpManuals = New System.Windows.Forms.Panel
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.picMan4 = New System.Windows.Forms.PictureBox
        Me.picMan3 = New System.Windows.Forms.PictureBox
        Me.picMan2 = New System.Windows.Forms.PictureBox
        Me.picMan1 = New System.Windows.Forms.PictureBox
        Me.plHelpContact = New System.Windows.Forms.Panel
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.picManuals = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.picPPC = New System.Windows.Forms.PictureBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.picContactUs = New System.Windows.Forms.PictureBox
        Me.picDesktop = New System.Windows.Forms.PictureBox
        Me.picFAQs = New System.Windows.Forms.PictureBox
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.lblHelpMainTitle = New System.Windows.Forms.Label
        Me.plAdvancedMain = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.plSoftwareUpdate = New System.Windows.Forms.Panel
        Me.lblDownload = New System.Windows.Forms.Label
        Me.pgSoftwareUpdate = New System.Windows.Forms.ProgressBar
        Me.lblSoftwareUpdate = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.Label20 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblSendLog = New System.Windows.Forms.Label
        Me.picSendLog = New System.Windows.Forms.PictureBox
        Me.picSimplyInstall = New System.Windows.Forms.PictureBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmdChangeLang = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.picInstall = New System.Windows.Forms.PictureBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.PictureBox74 = New System.Windows.Forms.PictureBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Distributor_da = New System.Data.OleDb.OleDbDataAdapter
        Me.OleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand
        Me.DBConnector = New System.Data.OleDb.OleDbConnection
        Me.OleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand
        Me.OleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand
        Me.OleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand
        Me.Customer_da = New System.Data.OleDb.OleDbDataAdapter
        Me.OleDbDeleteCommand2 = New System.Data.OleDb.OleDbCommand
        Me.OleDbInsertCommand2 = New System.Data.OleDb.OleDbCommand
        Me.OleDbSelectCommand2 = New System.Data.OleDb.OleDbCommand
        Me.OleDbUpdateCommand2 = New System.Data.OleDb.OleDbCommand
        Me.Profile_da = New System.Data.OleDb.OleDbDataAdapter
        Me.OleDbDeleteCommand3 = New System.Data.OleDb.OleDbCommand
        Me.OleDbInsertCommand3 = New System.Data.OleDb.OleDbCommand
        Me.OleDbSelectCommand3 = New System.Data.OleDb.OleDbCommand
        Me.OleDbUpdateCommand3 = New System.Data.OleDb.OleDbCommand
        Me.Distributor_ds = New BravaNix.Distributor_ds
        Me.Profile_ds = New BravaNix.Profile_ds
        Me.picDevice = New System.Windows.Forms.PictureBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.PictureBox71 = New System.Windows.Forms.PictureBox
        Me.FormLoadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SynTimer = New System.Windows.Forms.Timer(Me.components)
        Me.plHomeMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.plMyProfilesMain.SuspendLayout()
        Me.plReports.SuspendLayout()
        CType(Me.c1ChartADPOrder2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartADPOrder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartFollowUpProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartCertifiedProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartConversionRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartOrdered, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ChartTotalProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Customer_ds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plCustomerReport.SuspendLayout()
        Me.plHelpMain.SuspendLayout()
        Me.plHelpManuals.SuspendLayout()
        Me.plHelpContact.SuspendLayout()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plAdvancedMain.SuspendLayout()
        Me.plSoftwareUpdate.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.Distributor_ds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Profile_ds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'plHomeMain
        '
        Me.plHomeMain.BackColor = System.Drawing.Color.White
        Me.plHomeMain.BackgroundImage = CType(resources.GetObject("plHomeMain.BackgroundImage"), System.Drawing.Image)
        Me.plHomeMain.Controls.Add(Me.lblDescNotUpload)
        Me.plHomeMain.Controls.Add(Me.Label9)
        Me.plHomeMain.Controls.Add(Me.Label8)
        Me.plHomeMain.Controls.Add(Me.lblDescLastSync)
        Me.plHomeMain.Controls.Add(Me.lblDescNotPrinted)
        Me.plHomeMain.Controls.Add(Me.Panel1)
        Me.plHomeMain.Controls.Add(Me.lblHomeMainTitle)
        Me.plHomeMain.Location = New System.Drawing.Point(11, 101)
        Me.plHomeMain.Name = "plHomeMain"
        Me.plHomeMain.Size = New System.Drawing.Size(770, 455)
        Me.plHomeMain.TabIndex = 0
        '
        'lblDescNotUpload
        '
        Me.lblDescNotUpload.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblDescNotUpload.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescNotUpload.ForeColor = System.Drawing.Color.DimGray
        Me.lblDescNotUpload.Location = New System.Drawing.Point(601, 8)
        Me.lblDescNotUpload.Name = "lblDescNotUpload"
        Me.lblDescNotUpload.Size = New System.Drawing.Size(161, 75)
        Me.lblDescNotUpload.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(602, 165)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(161, 2)
        Me.Label9.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(601, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(161, 2)
        Me.Label8.TabIndex = 8
        '
        'lblDescLastSync
        '
        Me.lblDescLastSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblDescLastSync.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescLastSync.ForeColor = System.Drawing.Color.DimGray
        Me.lblDescLastSync.Location = New System.Drawing.Point(601, 169)
        Me.lblDescLastSync.Name = "lblDescLastSync"
        Me.lblDescLastSync.Size = New System.Drawing.Size(161, 75)
        Me.lblDescLastSync.TabIndex = 5
        '
        'lblDescNotPrinted
        '
        Me.lblDescNotPrinted.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblDescNotPrinted.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescNotPrinted.ForeColor = System.Drawing.Color.DimGray
        Me.lblDescNotPrinted.Location = New System.Drawing.Point(601, 89)
        Me.lblDescNotPrinted.Name = "lblDescNotPrinted"
        Me.lblDescNotPrinted.Size = New System.Drawing.Size(161, 75)
        Me.lblDescNotPrinted.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox10)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.PictureBox72)
        Me.Panel1.Controls.Add(Me.picUploadButton)
        Me.Panel1.Controls.Add(Me.picPrintButton)
        Me.Panel1.Controls.Add(Me.picSyncButton)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.lblUploadStatus)
        Me.Panel1.Controls.Add(Me.lblPrintStatus)
        Me.Panel1.Controls.Add(Me.lblSyncStatus)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(29, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(505, 378)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(7, 278)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox10.TabIndex = 79
        Me.PictureBox10.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(7, 149)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 78
        Me.PictureBox4.TabStop = False
        '
        'PictureBox72
        '
        Me.PictureBox72.Image = CType(resources.GetObject("PictureBox72.Image"), System.Drawing.Image)
        Me.PictureBox72.Location = New System.Drawing.Point(7, 20)
        Me.PictureBox72.Name = "PictureBox72"
        Me.PictureBox72.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox72.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox72.TabIndex = 77
        Me.PictureBox72.TabStop = False
        '
        'picUploadButton
        '
        Me.picUploadButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picUploadButton.Image = CType(resources.GetObject("picUploadButton.Image"), System.Drawing.Image)
        Me.picUploadButton.Location = New System.Drawing.Point(415, 278)
        Me.picUploadButton.Name = "picUploadButton"
        Me.picUploadButton.Size = New System.Drawing.Size(80, 80)
        Me.picUploadButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picUploadButton.TabIndex = 16
        Me.picUploadButton.TabStop = False
        '
        'picPrintButton
        '
        Me.picPrintButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPrintButton.Image = CType(resources.GetObject("picPrintButton.Image"), System.Drawing.Image)
        Me.picPrintButton.Location = New System.Drawing.Point(415, 149)
        Me.picPrintButton.Name = "picPrintButton"
        Me.picPrintButton.Size = New System.Drawing.Size(80, 80)
        Me.picPrintButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPrintButton.TabIndex = 15
        Me.picPrintButton.TabStop = False
        '
        'picSyncButton
        '
        Me.picSyncButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSyncButton.Image = CType(resources.GetObject("picSyncButton.Image"), System.Drawing.Image)
        Me.picSyncButton.Location = New System.Drawing.Point(415, 20)
        Me.picSyncButton.Name = "picSyncButton"
        Me.picSyncButton.Size = New System.Drawing.Size(80, 80)
        Me.picSyncButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSyncButton.TabIndex = 14
        Me.picSyncButton.TabStop = False
        Me.picSyncButton.Tag = ""
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.DarkGray
        Me.Label11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label11.Location = New System.Drawing.Point(7, 260)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(490, 1)
        Me.Label11.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.DarkGray
        Me.Label10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label10.Location = New System.Drawing.Point(7, 118)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(490, 1)
        Me.Label10.TabIndex = 9
        '
        'lblUploadStatus
        '
        Me.lblUploadStatus.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUploadStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.lblUploadStatus.Location = New System.Drawing.Point(115, 314)
        Me.lblUploadStatus.Name = "lblUploadStatus"
        Me.lblUploadStatus.Size = New System.Drawing.Size(290, 50)
        Me.lblUploadStatus.TabIndex = 8
        Me.lblUploadStatus.Text = "XX Profiles to upload to Example Corp"
        '
        'lblPrintStatus
        '
        Me.lblPrintStatus.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.lblPrintStatus.Location = New System.Drawing.Point(115, 187)
        Me.lblPrintStatus.Name = "lblPrintStatus"
        Me.lblPrintStatus.Size = New System.Drawing.Size(290, 50)
        Me.lblPrintStatus.TabIndex = 7
        Me.lblPrintStatus.Text = "XX New Profiles to Print"
        Me.lblPrintStatus.Visible = False
        '
        'lblSyncStatus
        '
        Me.lblSyncStatus.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSyncStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.lblSyncStatus.Location = New System.Drawing.Point(115, 54)
        Me.lblSyncStatus.Name = "lblSyncStatus"
        Me.lblSyncStatus.Size = New System.Drawing.Size(290, 50)
        Me.lblSyncStatus.TabIndex = 6
        Me.lblSyncStatus.Text = "Profiler Connection Status"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(105, 278)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(300, 30)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Step 3: Upload"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(105, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(300, 30)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Step 2: Print"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 15.75!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(105, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(300, 30)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Step 1: Synchronize"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHomeMainTitle
        '
        Me.lblHomeMainTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblHomeMainTitle.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Bold), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomeMainTitle.ForeColor = System.Drawing.Color.White
        Me.lblHomeMainTitle.Location = New System.Drawing.Point(16, 15)
        Me.lblHomeMainTitle.Name = "lblHomeMainTitle"
        Me.lblHomeMainTitle.Size = New System.Drawing.Size(558, 22)
        Me.lblHomeMainTitle.TabIndex = 0
        Me.lblHomeMainTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboUUID
        '
        Me.cboUUID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUUID.Location = New System.Drawing.Point(481, 71)
        Me.cboUUID.Name = "cboUUID"
        Me.cboUUID.Size = New System.Drawing.Size(121, 22)
        Me.cboUUID.TabIndex = 18
        Me.cboUUID.Visible = False
        '
        'cboDevice
        '
        Me.cboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevice.Location = New System.Drawing.Point(615, 71)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(162, 22)
        Me.cboDevice.TabIndex = 16
        '
        'lblHomeTab
        '
        Me.lblHomeTab.ForeColor = System.Drawing.Color.FromArgb(CType(CType(189, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.lblHomeTab.Image = CType(resources.GetObject("lblHomeTab.Image"), System.Drawing.Image)
        Me.lblHomeTab.Location = New System.Drawing.Point(14, 64)
        Me.lblHomeTab.Name = "lblHomeTab"
        Me.lblHomeTab.Size = New System.Drawing.Size(81, 35)
        Me.lblHomeTab.TabIndex = 1
        Me.lblHomeTab.Text = "Home"
        Me.lblHomeTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMyProfilesTab
        '
        Me.lblMyProfilesTab.ForeColor = System.Drawing.Color.White
        Me.lblMyProfilesTab.Image = CType(resources.GetObject("lblMyProfilesTab.Image"), System.Drawing.Image)
        Me.lblMyProfilesTab.Location = New System.Drawing.Point(95, 64)
        Me.lblMyProfilesTab.Name = "lblMyProfilesTab"
        Me.lblMyProfilesTab.Size = New System.Drawing.Size(81, 35)
        Me.lblMyProfilesTab.TabIndex = 2
        Me.lblMyProfilesTab.Text = "My Profiles"
        Me.lblMyProfilesTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAdvancedTab
        '
        Me.lblAdvancedTab.ForeColor = System.Drawing.Color.White
        Me.lblAdvancedTab.Image = CType(resources.GetObject("lblAdvancedTab.Image"), System.Drawing.Image)
        Me.lblAdvancedTab.Location = New System.Drawing.Point(257, 64)
        Me.lblAdvancedTab.Name = "lblAdvancedTab"
        Me.lblAdvancedTab.Size = New System.Drawing.Size(81, 35)
        Me.lblAdvancedTab.TabIndex = 4
        Me.lblAdvancedTab.Text = "Advanced"
        Me.lblAdvancedTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHelpTab
        '
        Me.lblHelpTab.ForeColor = System.Drawing.Color.White
        Me.lblHelpTab.Image = CType(resources.GetObject("lblHelpTab.Image"), System.Drawing.Image)
        Me.lblHelpTab.Location = New System.Drawing.Point(176, 64)
        Me.lblHelpTab.Name = "lblHelpTab"
        Me.lblHelpTab.Size = New System.Drawing.Size(81, 35)
        Me.lblHelpTab.TabIndex = 3
        Me.lblHelpTab.Text = "Help"
        Me.lblHelpTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'plMyProfilesMain
        '
        Me.plMyProfilesMain.BackColor = System.Drawing.Color.White
        Me.plMyProfilesMain.BackgroundImage = CType(resources.GetObject("plMyProfilesMain.BackgroundImage"), System.Drawing.Image)
        Me.plMyProfilesMain.Controls.Add(Me.picPDF)
        Me.plMyProfilesMain.Controls.Add(Me.plReports)
        Me.plMyProfilesMain.Controls.Add(Me.GridEX1)
        Me.plMyProfilesMain.Controls.Add(Me.GridEX2)
        Me.plMyProfilesMain.Controls.Add(Me.plCustomerReport)
        Me.plMyProfilesMain.Controls.Add(Me.chkDisable)
        Me.plMyProfilesMain.Controls.Add(Me.picExitProfile)
        Me.plMyProfilesMain.Controls.Add(Me.Label45)
        Me.plMyProfilesMain.Controls.Add(Me.cboReports)
        Me.plMyProfilesMain.Controls.Add(Me.Label44)
        Me.plMyProfilesMain.Controls.Add(Me.picEdit)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector6)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector5)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector4)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector3)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector2)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector0)
        Me.plMyProfilesMain.Controls.Add(Me.ProfileSelector1)
        Me.plMyProfilesMain.Controls.Add(Me.cmdShowAll)
        Me.plMyProfilesMain.Controls.Add(Me.CheckBox1)
        Me.plMyProfilesMain.Controls.Add(Me.DateTimePicker2)
        Me.plMyProfilesMain.Controls.Add(Me.DateTimePicker1)
        Me.plMyProfilesMain.Controls.Add(Me.lblTo)
        Me.plMyProfilesMain.Controls.Add(Me.lblFrom)
        Me.plMyProfilesMain.Controls.Add(Me.picSearchButton)
        Me.plMyProfilesMain.Controls.Add(Me.picDetailViewButton)
        Me.plMyProfilesMain.Controls.Add(Me.picListViewButton)
        Me.plMyProfilesMain.Controls.Add(Me.Label17)
        Me.plMyProfilesMain.Controls.Add(Me.Label16)
        Me.plMyProfilesMain.Controls.Add(Me.lblShowProfiles)
        Me.plMyProfilesMain.Controls.Add(Me.lblSort)
        Me.plMyProfilesMain.Controls.Add(Me.lblSearch)
        Me.plMyProfilesMain.Controls.Add(Me.picMerge)
        Me.plMyProfilesMain.Controls.Add(Me.picDelete)
        Me.plMyProfilesMain.Controls.Add(Me.picEmail)
        Me.plMyProfilesMain.Controls.Add(Me.picPrint)
        Me.plMyProfilesMain.Controls.Add(Me.txtSearch)
        Me.plMyProfilesMain.Controls.Add(Me.cboSort)
        Me.plMyProfilesMain.Controls.Add(Me.picMyProfilesControlBar)
        Me.plMyProfilesMain.Controls.Add(Me.lblMyProfilesMainTitle)
        Me.plMyProfilesMain.Location = New System.Drawing.Point(11, 101)
        Me.plMyProfilesMain.Name = "plMyProfilesMain"
        Me.plMyProfilesMain.Size = New System.Drawing.Size(770, 455)
        Me.plMyProfilesMain.TabIndex = 5
        '
        'picPDF
        '
        Me.picPDF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPDF.Image = CType(resources.GetObject("picPDF.Image"), System.Drawing.Image)
        Me.picPDF.Location = New System.Drawing.Point(190, 51)
        Me.picPDF.Name = "picPDF"
        Me.picPDF.Size = New System.Drawing.Size(40, 39)
        Me.picPDF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPDF.TabIndex = 56
        Me.picPDF.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picPDF, "Edit")
        '
        'plReports
        '
        Me.plReports.Controls.Add(Me.c1ChartADPOrder2)
        Me.plReports.Controls.Add(Me.c1ChartADPOrder1)
        Me.plReports.Controls.Add(Me.c1ChartFollowUpProfile)
        Me.plReports.Controls.Add(Me.c1ChartCertifiedProducts)
        Me.plReports.Controls.Add(Me.c1ChartConversionRate)
        Me.plReports.Controls.Add(Me.c1ChartOrdered)
        Me.plReports.Controls.Add(Me.c1ChartTotalProfiles)
        Me.plReports.Location = New System.Drawing.Point(11, 100)
        Me.plReports.Name = "plReports"
        Me.plReports.Size = New System.Drawing.Size(573, 178)
        Me.plReports.TabIndex = 53
        '
        'c1ChartADPOrder2
        '
        Me.c1ChartADPOrder2.BackColor = System.Drawing.Color.White
        Me.c1ChartADPOrder2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartADPOrder2.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartADPOrder2.Location = New System.Drawing.Point(285, 0)
        Me.c1ChartADPOrder2.Name = "c1ChartADPOrder2"
        Me.c1ChartADPOrder2.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,SandyBrown,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""AlignHorz=Center;Font=Arial, 8pt;AlignVert=Top;Wrap=True;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,White,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""ForeColor=SandyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bold;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,White,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, style=Bold;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,White,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,White,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Pie"" Use3D=""False"">" & _
            "<DataSerializer DefaultSet=""True""><DataSeriesCollection><DataSeriesSerializer>" & _
            "<LineStyle Color=""YellowGreen"" /><SymbolStyle Color=""Coral"" Shape=""Box"" />" & _
            "<SeriesLabel>Completed</SeriesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes>" & _
            "</DataSeriesSerializer><DataSeriesSerializer>" & _
            "<LineStyle Color=""Khaki"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" />" & _
            "<SeriesLabel>Need Follow-Up</SeriesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes>" & _
            "</DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False""><Text>Follow-Up Profile</Text></Header>" & _
            "<Footer Compass=""South"" Visible=""False"" />" & _
            "<Legend Compass=""South"" LocationDefault=""0, 100"" SizeDefault=""285, 100"" Visible=""True"" Orientation=""VerticalVariableItemHeight"">" & _
            "<Text>Automatic Reorder in Placed Ordered</Text></Legend>" & _
            "<ChartArea LocationDefault=""90, 0"" SizeDefault=""100, 100"" Elevation=""5""><Margin Top=""0"" Left=""0"" Bottom=""0"" Right=""0"" /></ChartArea>" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<GridMajor Visible=""True"" /></Axis>" & _
            "<Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<GridMajor Visible=""True"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.c1ChartADPOrder2.Size = New System.Drawing.Size(288, 200)
        Me.c1ChartADPOrder2.TabIndex = 4
        '
        'c1ChartADPOrder1
        '
        Me.c1ChartADPOrder1.AutoScroll = True
        Me.c1ChartADPOrder1.BackColor = System.Drawing.Color.White
        Me.c1ChartADPOrder1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartADPOrder1.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartADPOrder1.Location = New System.Drawing.Point(0, 0)
        Me.c1ChartADPOrder1.Name = "c1ChartADPOrder1"
        Me.c1ChartADPOrder1.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,SandyBrown,1;"" />" & _
            "<NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""AlignImage=Center;AlignHorz=Center;Opaque=False;Font=Arial, 8pt;AlignVert=Top;Wrap=True;"" />" & _
            "<NamedStyle Name=""Footer"" ParentName=""Control"" StyleData=""Border=None,White,1;"" />" & _
            "<NamedStyle Name=""Area"" ParentName=""Area.default"" StyleData=""AlignHorz=Center;"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""Font=Arial, 8.25pt, style=Bold;AlignVert=Center;AlignHorz=Center;ForeColor=SandyBrown;Border=None,White,1;AlignImage=Center;Opaque=True;BackColor=White;"" />" & _
            "<NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" />" & _
            "<NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default"" />" & _
            "<NamedStyle Name=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=False;AlignVert=Top;"" />" & _
            "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Border=None,White,1;BackColor=Transparent;"" />" & _
            "<NamedStyle Name=""Header"" ParentName=""Control"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, style=Bold;"" />" & _
            "<NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColor=ControlText;Border=None,White,1;BackColor=Control;"" />" & _
            "<NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Center;"" />" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,White,1;AlignVert=Top;"" />" & _
            "</StyleCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Pie"" Use3D=""False"">" & _
            "<DataSerializer DefaultSet=""True""><DataSeriesCollection><DataSeriesSerializer>" & _
            "<LineStyle Color=""YellowGreen"" /><SymbolStyle Color=""Coral"" Shape=""Box"" />" & _
            "<SeriesLabel>Completed</SeriesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes>" & _
            "</DataSeriesSerializer><DataSeriesSerializer>" & _
            "<LineStyle Color=""Khaki"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" />" & _
            "<SeriesLabel>Need Follow-Up</SeriesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes>" & _
            "</DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup>" & _
            "<ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False""><Text>Follow-Up Profile</Text></Header>" & _
            "<Footer Compass=""South"" Visible=""False"" />" & _
            "<Legend Compass=""South"" LocationDefault=""0, 100"" SizeDefault=""285, 100"" Visible=""True"" Orientation=""VerticalVariableItemHeight"">" & _
            "<Text>Total Automatic Reorder</Text></Legend>" & _
            "<ChartArea LocationDefault=""90, 0"" SizeDefault=""100, 100""><Margin Top=""0"" Left=""0"" Bottom=""0"" Right=""0"" /></ChartArea>" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South"">" & _
            "<GridMajor Visible=""True"" /></Axis>" & _
            "<Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West"">" & _
            "<GridMajor Visible=""True"" /></Axis>" & _
            "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" />" & _
            "</Axes></Chart2DPropBag>"
        Me.c1ChartADPOrder1.Size = New System.Drawing.Size(285, 200)
        Me.c1ChartADPOrder1.TabIndex = 3
        '
        'c1ChartFollowUpProfile
        '
        Me.c1ChartFollowUpProfile.BackColor = System.Drawing.Color.White
        Me.c1ChartFollowUpProfile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartFollowUpProfile.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartFollowUpProfile.Location = New System.Drawing.Point(111, -15)
        Me.c1ChartFollowUpProfile.Name = "c1ChartFollowUpProfile"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
    End Sub
#End Region

End Class
