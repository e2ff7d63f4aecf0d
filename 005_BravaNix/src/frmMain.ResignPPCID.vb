' Renumbers the customers and profiles already on the handheld device so their IDs follow on from
' the desktop distributor's counters, then copies the desktop's active customers and profiles for
' the same distributor UUID onto the device. ResignPPCID works on the device dataset CaldeRoPPC_ds
' and the desktop datasets, and writes each change to the in-memory row and then, with an UPDATE
' or INSERT on a freshly opened device connection, to the device database. Device folders named by
' customer ID, and by customer ID then profile ID, are moved in step over RAPI. MoveResigedProfile
' moves a profile's image files and reports whether any was left behind, and after a successful
' run PPCResiged is set and LoadDataSet is called.
Imports System.Data
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.IO
Imports OpenNETCF.Desktop.Communication
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports BravaNix.ConfigCls
Imports Dallerex.DesktopSqlCe

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	'This code will hit the database and get the info to get ID resigned
	Private Function ResignPPCID() As Boolean
		' Any exception not caught by an inner Try, such as a failed SQL command, lands in the
		' outer Catch, which logs it, closes the device connection and returns False; statements
		' already executed before the failure are not rolled back here.
		Try
			' Only the first Distributor row of the device dataset is used, and its UUID finds the
			' matching desktop distributor, so a device dataset with no Distributor row throws and
			' the function returns False.
			Dim RowDist As DataRow = CaldeRoPPC_ds.Tables("Distributor").Rows(0)
			Dim TableCust As DataTable = CaldeRoPPC_ds.Tables("Customer")
			Dim TableProfile As DataTable = CaldeRoPPC_ds.Tables("Profile")
			' The desktop distributor's counters, found by the device's UUID, are the base that
			' the device IDs are shifted onto.
			Dim OldDistCurCustID As Integer = Distributor_ds.Distributor.FindByUUID(RowDist("UUID")).CurrentCustomerID
			Dim OldDistCurProID As Integer = Distributor_ds.Distributor.FindByUUID(RowDist("UUID")).CurrentProfileID
			Dim CurCustID As Integer = RowDist("CurrentCustomerID")
			Dim CurProID As Integer = RowDist("CurrentProfileID")
			Dim CustID, ProID As Integer
			CustID = 0 : ProID = 0
			' If the device has no customer rows, CurrentCustomerID is written back with the
			' device's own value.
			Dim NewCurCustID As Integer = CurCustID
			Dim NewCurProID As Integer = OldDistCurProID
			Dim CanResig As Boolean = True
			' Renumbering is skipped only when both device counters are zero; otherwise new IDs
			' start at the sum of the desktop and device counters. Example: desktop
			' CurrentCustomerID 40 plus device CurrentCustomerID 3 gives a first new customer ID
			' of 43, and desktop CurrentProfileID 100 plus device 5 gives a first new profile ID
			' of 105.
			If CurCustID = 0 And CurProID = 0 Then
                   CanResig = False
			Else
				CustID = OldDistCurCustID + CurCustID
				ProID = OldDistCurProID + CurProID
			End If
			Dim OldCustID, OldProID As Integer
			Dim SQL As String
			Dim Cmd As SqlCeCommand
			If CanResig Then
				' Each device customer gets the next consecutive ID in row order; the dataset row
				' changes first, then the same change is written to the device table, found by its
				' old ID.
				For i As Integer = 0 To TableCust.Rows.Count - 1
					OldCustID = TableCust.Rows(i)("ID")
                       TableCust.Rows(i)("ID") = CustID
                       'Update the database
                       ConnectToPPCDB()
                       SQL = "UPDATE Customer SET ID = " & CustID & " WHERE ID = " & OldCustID
                       Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                       Cmd.CommandType = CommandType.Text
                       Cmd.ExecuteNonQuery()
                       ClosePPCDBConnection()

                       'rename old folder names
                       Dim KeepOldFolder As Boolean = False
					Try
                           ' The new folder must exist before the photo can be moved into it. A
                           ' failed move is logged and the old folder is kept.
                           my_rapi.CreateDeviceDirectory(PPC_DataFilePath & "\" & CustID.ToString)
                           my_rapi.MoveDeviceFile(PPC_DataFilePath & "\" & OldCustID.ToString & "\Photo.bmp", PPC_DataFilePath & "\" & CustID.ToString & "\" & "Photo.bmp")
                       Catch ex As Exception
                           KeepOldFolder = True
                           General.Log("Location: ResignPPCID() - Fail to move customer photo", ex.Message)
                       End Try
                       ' Profiles are matched on the customer's old ID and each gets the next
                       ' profile ID, with the counter running on across customers: starting from
                       ' 105, a customer with two profiles and then a customer with one receive
                       ' 105, 106 and 107.
                       For k As Integer = 0 To TableProfile.Rows.Count - 1
						If TableProfile.Rows(k)("CustomerID") = OldCustID Then
							OldProID = TableProfile.Rows(k)("ProfileID")
                               TableProfile.Rows(k)("ProfileID") = ProID
                               TableProfile.Rows(k)("CustomerID") = CustID
                               'Update the database
                               ConnectToPPCDB()
                               ' The WHERE uses both old keys so that only this one profile row is
                               ' changed.
                               SQL = "UPDATE Profile SET CustomerID = " & CustID & ", ProfileID = " & ProID & " WHERE CustomerID = " & OldCustID & " And ProfileID = " & OldProID
                               Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                               Cmd.CommandType = CommandType.Text
                               Cmd.ExecuteNonQuery()
                               ClosePPCDBConnection()
                               'rename old folder names 
                               Try
                                   ' Profile images move into the new customer folder before the
                                   ' old profile folder is removed recursively, only when all moved.
                                   My_rapi.CreateDeviceDirectory(PPC_DataFilePath & "\" & CustID.ToString & "\" & ProID.ToString)
                                   If MoveResigedProfile(PPC_DataFilePath & "\" & OldCustID.ToString & "\" & OldProID.ToString, PPC_DataFilePath & "\" & CustID.ToString & "\" & ProID.ToString) Then
                                       My_rapi.RemoveDeviceDirectory(PPC_DataFilePath & "\" & OldCustID.ToString & "\" & OldProID.ToString, True)
                                   Else
                                       ' An image left in the old profile folder keeps that
                                       ' folder, and through KeepOldFolder the old customer folder
                                       ' too.
                                       KeepOldFolder = True
                                   End If
                               Catch ex As Exception
                                   KeepOldFolder = True
                                   General.Log("Location: ResignPPCID() - Can not remove customer profile file", ex.Message)
                               End Try
                               ' NewCurProID ends as the last profile ID handed out, not the next
                               ' free one.
                               NewCurProID = ProID
							ProID += 1
						End If
					Next
					Try
                           ' The old customer folder is deleted recursively only when the photo
                           ' and every profile's images were moved; otherwise it stays so no file
                           ' is lost.
                           If Not KeepOldFolder Then
                               My_rapi.RemoveDeviceDirectory(PPC_DataFilePath & "\" & OldCustID.ToString, True)
                           End If
					Catch ex As Exception
						General.Log("Location: ResignPPCID() - Can not remove customer files", ex.Message)
					End Try
                       ' NewCurCustID likewise holds the last assigned customer ID; with three
                       ' customers starting from 43 it ends as 45.
                       NewCurCustID = CustID
					CustID += 1
				Next
				'update the distributor
				RowDist("CurrentCustomerID") = NewCurCustID
				' If no profile was renumbered, CurrentProfileID takes the desktop's value.
				RowDist("CurrentProfileID") = NewCurProID
                   ConnectToPPCDB()
                   ' This UPDATE has no WHERE clause, so it sets the counters on every Distributor
                   ' row on the device.
                   SQL = "UPDATE Distributor SET CurrentCustomerID = " & NewCurCustID & ", CurrentProfileID = " & NewCurProID
                   Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                   Cmd.CommandType = CommandType.Text
                   Cmd.ExecuteNonQuery()
                   ClosePPCDBConnection()
			Else 'there is no new ID
				' With both device counters at zero, the device takes over the desktop
				' distributor's counters as they are.
				RowDist("CurrentCustomerID") = OldDistCurCustID
				RowDist("CurrentProfileID") = OldDistCurProID

                   ConnectToPPCDB()
                   SQL = "UPDATE Distributor SET CurrentCustomerID = " & OldDistCurCustID & ", CurrentProfileID = " & OldDistCurProID
                   Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                   Cmd.CommandType = CommandType.Text
                   Cmd.ExecuteNonQuery()
                   ClosePPCDBConnection()
			End If
			'Add new customer and profile to PPC
			For i As Integer = 0 To Customer_ds.Customer.Rows.Count - 1
                   Dim RowCustomer As DataRow = Customer_ds.Customer.Rows(i)
                   If RowCustomer("UUID") = RowDist("UUID") Then
                       If RowCustomer("RecordStatus") <> "Inactive" Then
                           'add customer into PPC table
                           ConnectToPPCDB()
                           ' The INSERT names no columns, so the value order must match the column
                           ' order of the device Customer table; every value is sent quoted, and
                           ' two columns get the fixed values Completed and Normal instead of
                           ' desktop data.
                           SQL = "INSERT INTO Customer Values("
                           SQL = SQL & "'" & SqlText(RowCustomer("ID")) & "',"
                           ' Free-text fields have their single quotes doubled here; the other
                           ' fields go through SqlText.
                           SQL = SQL & "'" & RowCustomer("Name").ToString.Replace("'", "''") & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("Gender")) & "',"
                           SQL = SQL & "'" & RowCustomer("Phone").ToString.Replace("'", "''") & "',"
                           SQL = SQL & "'" & RowCustomer("Email").ToString.Replace("'", "''") & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("FaceSide")) & "',"
                           SQL = SQL & "'" & RowCustomer("DistributorID").ToString.Replace("'", "''") & "',"
                           SQL = SQL & "'" & RowCustomer("PostalCode").ToString.Replace("'", "''") & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("Ranking")) & "',"
                           SQL = SQL & "'" & "Completed" & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("LastUpdate")) & "',"
                           SQL = SQL & "'" & "Normal" & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("SyncRetry")) & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("NotUsed1")) & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("NotUsed2")) & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("NotUsed3")) & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("NotUsed4")) & "',"
                           SQL = SQL & "'" & SqlText(RowCustomer("NotUsed5")) & "')"
                           Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                           Cmd.CommandType = CommandType.Text
                           Cmd.ExecuteNonQuery()
                           ' The folder creation and photo copy below have a Try of their own,
                           ' so a failed copy is logged and the sync goes on. An existing
                           ' device photo is overwritten.
                           ClosePPCDBConnection()
                           Try
                               'create folder for customer in PPC
                               My_rapi.CreateDeviceDirectory(PPC_DataFilePath & "\" & RowCustomer("ID").ToString)
                               'Copy photo to customer folder
                               My_rapi.CopyFileToDevice(General.DataFilePath & "\" & RowDist("UUID") & "\" & RowCustomer("ID").ToString & "\Photo.bmp", PPC_DataFilePath & "\" & RowCustomer("ID").ToString & "\" & "Photo.bmp", True)
                           Catch ex As Exception
                               General.Log("Location: ResignPPCID() - Can not copy customer photo", ex.Message)
                           End Try

                           'get profile for customer
                           For j As Integer = 0 To Profile_ds.Profile.Rows.Count - 1
                               Dim RowProfile As DataRow = Profile_ds.Profile.Rows(j)
                               If RowProfile("UUID") = RowDist("UUID") And RowProfile("CustomerID") = RowCustomer("ID") And RowProfile("RecordStatus") <> "Inactive" Then
                                   'add profile into PPC table
                                   ConnectToPPCDB()
                                   ' As with customers, the value order must match the device
                                   ' Profile table's columns; the graphic column is set to
                                   ' NoGraphic, and no profile image files are copied in this
                                   ' loop.
                                   SQL = "INSERT INTO Profile Values("
                                   SQL = SQL & "'" & SqlText(RowProfile("ProfileID")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("CustomerID")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("CreateDateTime")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("WearMakeUp")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("Breakout")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("CurrBreakOut")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("Acne")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("DescBreakOut")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreDiscoloration1")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreDiscoloration2")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreDiscoloration3")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreWrinkles")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreTexture")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scorePores")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreFinalDiscoloration")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreFinalWrinkles")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreFinalTexture")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreFinalPores")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("scoreTotal")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("RecommendedSystem")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("AdditionalSystem1")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("AdditionalSystem2")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("AdditionalSystem3")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("RecommendationScreen")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("PlaceOrderItem")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("ADPOrder")) & "',"
                                   SQL = SQL & "'" & "NoGraphic" & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("LastUpdate")) & "',"
                                   SQL = SQL & "'" & "Normal" & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("SyncRetry")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("NotUsed1")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("NotUsed2")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("NotUsed3")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("NotUsed4")) & "',"
                                   SQL = SQL & "'" & SqlText(RowProfile("NotUsed5")) & "')"
                                   Cmd = New SqlCeCommand(SQL, PPC_DB_Conn)
                                   Cmd.CommandType = CommandType.Text
                                   Cmd.ExecuteNonQuery()
                                   ClosePPCDBConnection()
                               End If
                           Next

                       End If
				End If
			Next


               ' PPCResiged is set only when every database step ran without an exception;
               ' LoadDataSet is called inside the Try, so a failure there also returns False.
               PPCResiged = True
               LoadDataSet()
			Return True
		Catch ex As Exception
			General.Log("Location: ResignPPCID()", ex.Message)
			ClosePPCDBConnection()
			Return False
		End Try
	End Function

       ''' <summary>
       ''' Moves a profile's image files by name from SrcPath to DesPath on the device and returns
       ''' True unless a file that failed to move is still in the source; it has no declared return
       ''' type, so the Boolean comes back as Object.
       ''' </summary>
       Private Function MoveResigedProfile(ByVal SrcPath As String, ByVal DesPath As String)
           Dim Len As Integer = 12
           ' The array has indices 0 to 12; index 12 stays Nothing and the loop to Len - 1 never
           ' reaches it.
           Dim FileName(Len) As String
           FileName(0) = "discGraph1.bmp"
           FileName(1) = "discGraph2.bmp"
           FileName(2) = "discGraph3.bmp"
           FileName(3) = "Discoloration1.bmp"
           FileName(4) = "Discoloration2.bmp"
           FileName(5) = "Discoloration3.bmp"
           FileName(6) = "LinesWrinkles.bmp"
           FileName(7) = "wrinkleGraph.bmp"
           FileName(8) = "Pores.bmp"
           FileName(9) = "PoresGraph.bmp"
           FileName(10) = "Texture.bmp"
           FileName(11) = "textureGraph.bmp"
           ' flg counts the successful moves among the first six files.
           Dim flg As Integer = 0
           Dim AllMoved As Boolean = True
           For i As Integer = 0 To Len - 1
               Try
                   my_rapi.MoveDeviceFile(SrcPath & "\" & FileName(i), DesPath & "\" & FileName(i))
                   If i < 6 Then
                       flg += 1
                   End If
               Catch ex As Exception
                   ' A failed move clears AllMoved only when the source file still exists, so an
                   ' image that was never there does not keep the old folders.
                   If my_rapi.DeviceFileExists(SrcPath & "\" & FileName(i)) Then AllMoved = False
                   ' Each failure among the last six files is logged; failures among the first six
                   ' are logged at most once, when the file at index 5 fails and the count of
                   ' successful moves from indices 0 to 4 is not 2. Example: if indices 0 and 1
                   ' moved and 2 to 5 failed, flg is 2 and nothing is logged.
                   If i > 5 Then
                       General.Log("Location: MoveResignedProfile() FileName: " & FileName(i), ex.Message)
                   ElseIf i = 5 And flg <> 2 Then
                       General.Log("Location: MoveResignedProfile() All Discoloration Files Can not be synced", ex.Message)
                   End If
               End Try
           Next
           Return AllMoved
       End Function
   End Class
