Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ' The Help and Advanced controls on their panels, and the Distributor adapter on DBConnector.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Me.Label58.Size = New System.Drawing.Size(120, 60)
        Me.Label58.TabIndex = 6
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label57
        '
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label57.Location = New System.Drawing.Point(20, 233)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(120, 60)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = ""
        '
        'Label56
        '
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label56.Location = New System.Drawing.Point(20, 94)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(120, 60)
        Me.Label56.TabIndex = 4
        Me.Label56.Text = ""
        '
        'picMan4
        '
        Me.picMan4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMan4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMan4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMan4.Visible = False
        Me.picMan4.Location = New System.Drawing.Point(290, 150)
        Me.picMan4.Name = "picMan4"
        Me.picMan4.Size = New System.Drawing.Size(120, 80)
        Me.picMan4.TabIndex = 3
        '
        'picMan3
        '
        Me.picMan3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMan3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMan3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMan3.Location = New System.Drawing.Point(290, 10)
        Me.picMan3.Name = "picMan3"
        Me.picMan3.Size = New System.Drawing.Size(120, 80)
        Me.picMan3.TabIndex = 2
        '
        'picMan2
        '
        Me.picMan2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMan2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMan2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMan2.Visible = False
        Me.picMan2.Location = New System.Drawing.Point(20, 150)
        Me.picMan2.Name = "picMan2"
        Me.picMan2.Size = New System.Drawing.Size(120, 80)
        Me.picMan2.TabIndex = 1
        '
        'picMan1
        '
        Me.picMan1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMan1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMan1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMan1.Location = New System.Drawing.Point(20, 10)
        Me.picMan1.Name = "picMan1"
        Me.picMan1.Size = New System.Drawing.Size(120, 80)
        Me.picMan1.TabIndex = 0
        '
        'plHelpContact
        '
        Me.plHelpContact.Controls.Add(Me.RichTextBox1)
        Me.plHelpContact.Location = New System.Drawing.Point(11, 143)
        Me.plHelpContact.Name = "plHelpContact"
        Me.plHelpContact.Size = New System.Drawing.Size(570, 300)
        Me.plHelpContact.TabIndex = 12
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(570, 300)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = "Contact Us" & vbCrLf & vbCrLf & "LanveFen CaldeRo Customer Support" & vbCrLf & "E-mail: support@example.org" & vbCrLf & "Phone: 555-0100"
        '
        'picFAQs
        '
        Me.picFAQs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picFAQs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFAQs.Location = New System.Drawing.Point(600, 60)
        Me.picFAQs.Name = "picFAQs"
        Me.picFAQs.Size = New System.Drawing.Size(40, 40)
        Me.picFAQs.TabIndex = 2
        '
        'Label31
        '
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label31.Location = New System.Drawing.Point(645, 60)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(120, 40)
        Me.Label31.TabIndex = 12
        Me.Label31.Text = ""
        '
        'picDesktop
        '
        Me.picDesktop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picDesktop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDesktop.Location = New System.Drawing.Point(600, 115)
        Me.picDesktop.Name = "picDesktop"
        Me.picDesktop.Size = New System.Drawing.Size(40, 40)
        Me.picDesktop.TabIndex = 3
        '
        'Label32
        '
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label32.Location = New System.Drawing.Point(645, 115)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 40)
        Me.Label32.TabIndex = 13
        Me.Label32.Text = ""
        '
        'picPPC
        '
        Me.picPPC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPPC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPPC.Location = New System.Drawing.Point(600, 170)
        Me.picPPC.Name = "picPPC"
        Me.picPPC.Size = New System.Drawing.Size(40, 40)
        Me.picPPC.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(645, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 40)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = ""
        '
        'picManuals
        '
        Me.picManuals.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picManuals.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picManuals.Location = New System.Drawing.Point(600, 225)
        Me.picManuals.Name = "picManuals"
        Me.picManuals.Size = New System.Drawing.Size(40, 40)
        Me.picManuals.TabIndex = 5
        '
        'Label47
        '
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label47.Location = New System.Drawing.Point(645, 225)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(120, 40)
        Me.Label47.TabIndex = 15
        Me.Label47.Text = ""
        '
        'picContactUs
        '
        Me.picContactUs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picContactUs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picContactUs.Location = New System.Drawing.Point(600, 280)
        Me.picContactUs.Name = "picContactUs"
        Me.picContactUs.Size = New System.Drawing.Size(40, 40)
        Me.picContactUs.TabIndex = 6
        '
        'Label33
        '
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label33.Location = New System.Drawing.Point(645, 280)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 40)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = ""
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.Location = New System.Drawing.Point(11, 143)
        Me.AxWebBrowser1.Name = "AxWebBrowser1"
        Me.AxWebBrowser1.Size = New System.Drawing.Size(570, 300)
        Me.AxWebBrowser1.TabIndex = 1
        '
        'lblHelpMainTitle
        '
        Me.lblHelpMainTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblHelpMainTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpMainTitle.ForeColor = System.Drawing.Color.White
        Me.lblHelpMainTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHelpMainTitle.Location = New System.Drawing.Point(16, 15)
        Me.lblHelpMainTitle.Name = "lblHelpMainTitle"
        Me.lblHelpMainTitle.Size = New System.Drawing.Size(558, 22)
        Me.lblHelpMainTitle.TabIndex = 0
        Me.lblHelpMainTitle.Text = "Help"
        '
        'plAdvancedMain
        '
        Me.plAdvancedMain.BackColor = System.Drawing.Color.White
        Me.plAdvancedMain.Controls.Add(Me.Label36)
        Me.plAdvancedMain.Controls.Add(Me.PictureBox74)
        Me.plAdvancedMain.Controls.Add(Me.Label35)
        Me.plAdvancedMain.Controls.Add(Me.picSimplyInstall)
        Me.plAdvancedMain.Controls.Add(Me.Label37)
        Me.plAdvancedMain.Controls.Add(Me.picInstall)
        Me.plAdvancedMain.Controls.Add(Me.Label19)
        Me.plAdvancedMain.Controls.Add(Me.PictureBox11)
        Me.plAdvancedMain.Controls.Add(Me.Label1)
        Me.plAdvancedMain.Controls.Add(Me.picSendLog)
        Me.plAdvancedMain.Controls.Add(Me.lblSendLog)
        Me.plAdvancedMain.Controls.Add(Me.Label34)
        Me.plAdvancedMain.Controls.Add(Me.ComboBox2)
        Me.plAdvancedMain.Controls.Add(Me.Panel2)
        Me.plAdvancedMain.Controls.Add(Me.Panel3)
        Me.plAdvancedMain.Controls.Add(Me.cmdChangeLang)
        Me.plAdvancedMain.Controls.Add(Me.plSoftwareUpdate)
        Me.plAdvancedMain.Location = New System.Drawing.Point(11, 101)
        Me.plAdvancedMain.Name = "plAdvancedMain"
        Me.plAdvancedMain.Size = New System.Drawing.Size(770, 455)
        Me.plAdvancedMain.TabIndex = 7
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label36.Location = New System.Drawing.Point(16, 15)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(558, 22)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Advanced"
        '
        'PictureBox74
        '
        Me.PictureBox74.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox74.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox74.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox74.Location = New System.Drawing.Point(30, 60)
        Me.PictureBox74.Name = "PictureBox74"
        Me.PictureBox74.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox74.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label35.Location = New System.Drawing.Point(80, 60)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(280, 40)
        Me.Label35.TabIndex = 2
        Me.Label35.Text = ""
        '
        'picSimplyInstall
        '
        Me.picSimplyInstall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSimplyInstall.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSimplyInstall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSimplyInstall.Location = New System.Drawing.Point(30, 115)
        Me.picSimplyInstall.Name = "picSimplyInstall"
        Me.picSimplyInstall.Size = New System.Drawing.Size(40, 40)
        Me.picSimplyInstall.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label37.Location = New System.Drawing.Point(80, 115)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(280, 40)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = ""
        '
        'picInstall
        '
        Me.picInstall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picInstall.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picInstall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picInstall.Location = New System.Drawing.Point(30, 170)
        Me.picInstall.Name = "picInstall"
        Me.picInstall.Size = New System.Drawing.Size(40, 40)
        Me.picInstall.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.Location = New System.Drawing.Point(80, 170)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(280, 40)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = ""
        '
        'PictureBox11
        '
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox11.Location = New System.Drawing.Point(30, 225)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox11.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(80, 225)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 40)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = ""
        '
        'picSendLog
        '
        Me.picSendLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSendLog.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSendLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSendLog.Location = New System.Drawing.Point(30, 280)
        Me.picSendLog.Name = "picSendLog"
        Me.picSendLog.Size = New System.Drawing.Size(40, 40)
        Me.picSendLog.TabIndex = 9
        '
        'lblSendLog
        '
        Me.lblSendLog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSendLog.Location = New System.Drawing.Point(80, 280)
        Me.lblSendLog.Name = "lblSendLog"
        Me.lblSendLog.Size = New System.Drawing.Size(280, 40)
        Me.lblSendLog.TabIndex = 10
        Me.lblSendLog.Text = ""
        '
        'Label34
        '
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label34.Location = New System.Drawing.Point(400, 60)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(340, 20)
        Me.Label34.TabIndex = 11
        Me.Label34.Text = ""
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(400, 85)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(200, 22)
        Me.ComboBox2.TabIndex = 12
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.RadioButton1)
        Me.Panel2.Controls.Add(Me.RadioButton2)
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(400, 125)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(340, 60)
        Me.Panel2.TabIndex = 13
        '
        'Label18
        '
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(340, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = ""
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(10, 25)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(150, 24)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = ""
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(170, 25)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(150, 24)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = ""
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.RadioButton4)
        Me.Panel3.Controls.Add(Me.RadioButton3)
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(400, 195)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(340, 60)
        Me.Panel3.TabIndex = 14
        '
        'Label20
        '
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(340, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = ""
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(10, 25)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(150, 24)
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.Text = ""
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(170, 25)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(150, 24)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = ""
        '
        'cmdChangeLang
        '
        Me.cmdChangeLang.Location = New System.Drawing.Point(400, 265)
        Me.cmdChangeLang.Name = "cmdChangeLang"
        Me.cmdChangeLang.Size = New System.Drawing.Size(120, 28)
        Me.cmdChangeLang.TabIndex = 15
        Me.cmdChangeLang.Text = "Apply"
        Me.plSoftwareUpdate.Controls.Add(Me.lblSoftwareUpdate)
        Me.plSoftwareUpdate.Controls.Add(Me.pgSoftwareUpdate)
        Me.plSoftwareUpdate.Controls.Add(Me.lblDownload)
        Me.plSoftwareUpdate.Controls.Add(Me.Label46)
        '
        'plSoftwareUpdate
        '
        Me.plSoftwareUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plSoftwareUpdate.Visible = False
        Me.plSoftwareUpdate.Location = New System.Drawing.Point(30, 340)
        Me.plSoftwareUpdate.Name = "plSoftwareUpdate"
        Me.plSoftwareUpdate.Size = New System.Drawing.Size(710, 100)
        Me.plSoftwareUpdate.TabIndex = 16
        '
        'Label46
        '
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label46.Location = New System.Drawing.Point(10, 5)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(690, 20)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = ""
        '
        'lblSoftwareUpdate
        '
        Me.lblSoftwareUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSoftwareUpdate.Location = New System.Drawing.Point(10, 28)
        Me.lblSoftwareUpdate.Name = "lblSoftwareUpdate"
        Me.lblSoftwareUpdate.Size = New System.Drawing.Size(690, 20)
        Me.lblSoftwareUpdate.TabIndex = 1
        Me.lblSoftwareUpdate.Text = ""
        '
        'pgSoftwareUpdate
        '
        Me.pgSoftwareUpdate.Location = New System.Drawing.Point(10, 52)
        Me.pgSoftwareUpdate.Name = "pgSoftwareUpdate"
        Me.pgSoftwareUpdate.Size = New System.Drawing.Size(690, 18)
        Me.pgSoftwareUpdate.TabIndex = 2
        '
        'lblDownload
        '
        Me.lblDownload.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDownload.Location = New System.Drawing.Point(10, 74)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(690, 20)
        Me.lblDownload.TabIndex = 3
        Me.lblDownload.Text = ""
        '
        'Distributor_da
        '
        Me.Distributor_da.DeleteCommand = Me.OleDbDeleteCommand1
        Me.Distributor_da.InsertCommand = Me.OleDbInsertCommand1
        Me.Distributor_da.SelectCommand = Me.OleDbSelectCommand1
        Me.Distributor_da.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Distributor")})
        Me.Distributor_da.UpdateCommand = Me.OleDbUpdateCommand1
        '
        'OleDbDeleteCommand1
        '
        Me.OleDbDeleteCommand1.CommandText = "DELETE FROM Distributor WHERE (UUID = ?)"
        Me.OleDbDeleteCommand1.Connection = Me.DBConnector
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UUID", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UUID", System.Data.DataRowVersion.Original, Nothing))
        '
        'DBConnector
        '
        Me.DBConnector.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=caldero.mdb"
        '
        'OleDbInsertCommand1
        '
        Me.OleDbInsertCommand1.CommandText = "INSERT INTO Distributor (UUID, Name, DateOfLastSync) VALUES (?, ?, ?)"
        Me.OleDbInsertCommand1.Connection = Me.DBConnector
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", System.Data.OleDb.OleDbType.VarWChar, 50, "UUID"))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Name", System.Data.OleDb.OleDbType.VarWChar, 50, "Name"))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("DateOfLastSync", System.Data.OleDb.OleDbType.DBDate, 0, "DateOfLastSync"))
        '
        'OleDbSelectCommand1
        '
        Me.OleDbSelectCommand1.CommandText = "SELECT * FROM Distributor"
        Me.OleDbSelectCommand1.Connection = Me.DBConnector
    End Sub

#End Region

End Class
