' Reconciles customer and customer-profile rows between a device-side dataset (CaldeRoPPC_ds) and
' the desktop typed datasets Customer_ds and Profile_ds, for the distributor UUID read from the
' device. SyncCustomerAndProfile first clears the desktop "NewRecord" print flag on that
' distributor's profiles. It then walks every device customer and reads the SyncStatus text on
' both sides to decide whether to insert the record, overwrite it in one direction or the other,
' or retire it. It does the same for each of that customer's profiles before handling the
' customer's own deletion. After each write it resets the sync status of the source side, reports
' a failure per record through MsgDialog without stopping the loop, and keeps the keys of the
' record in progress in the fields SyncUUID, SyncCustomerID and SyncProfileID.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Diagnostics
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Janus.Windows.GridEX.EditControls
Imports OpenNETCF.Desktop.Communication
Imports Jscape.Ssh

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "SaveSyncData Function"


    ''' <summary>
    ''' Returns True once every customer has been visited, even when some records failed and were
    ''' only reported. It returns False only when an exception escapes to the outer handler, for
    ''' example when the device Distributor table has no rows.
    ''' </summary>
    Private Function SyncCustomerAndProfile() As Boolean
        Dim drDistributor As DataRow
        Dim dtCustomer, dtProfile As DataTable
        Dim drDesktopRecord As DataRow
        Try
            ' Only the first Distributor row is read, and its UUID scopes every desktop lookup and
            ' filter below. An empty table throws here and ends the whole sync with the
            ' serious-error message.
            drDistributor = CaldeRoPPC_ds.Tables("Distributor").Rows(0)
            dtCustomer = CaldeRoPPC_ds.Tables("Customer")
            dtProfile = CaldeRoPPC_ds.Tables("Profile")

            ' Stored in the class field so that every helper call below receives the same
            ' distributor key.
            SyncUUID = drDistributor("UUID")

            Try
                Dim bIfPrintStatusError As Boolean = False

                ' This pass runs before any customer is processed and has its own Try. A failure
                ' here is reported and logged, but the customer sync still goes ahead.
                For i As Integer = 0 To Profile_ds.Profile.Rows.Count - 1

                    drDesktopRecord = Profile_ds.Profile.Rows(i)
                    ' Only rows of the current distributor are touched, so profiles of other
                    ' distributors keep their print status. The value is set to "N" on the row in
                    ' memory first and then written by UpdateDesktopProfilePrintStatus.
                    If (drDesktopRecord("PrintStatus") = "NewRecord" And drDesktopRecord("UUID") = SyncUUID) Then
                        drDesktopRecord("PrintStatus") = "N"
                        ' A failure is only recorded, so the loop keeps resetting the remaining
                        ' rows and the user sees a single message afterwards instead of one per
                        ' row.
                        If Not UpdateDesktopProfilePrintStatus(SyncUUID, drDesktopRecord) Then
                            bIfPrintStatusError = True
                        End If
                    End If
                Next

                If bIfPrintStatusError Then
                    MsgDialog("[Medium Error] Print Status can not be updated properly. Print function at the Home page may not work properly.")
                End If
            Catch ex As Exception
                ' This is the only handler in the method besides the outer one that writes to the
                ' log; the per-customer and per-profile handlers below only show a dialog.
                General.Log("Location: SyncCustomerAndProfile() - Error in resetting desktop print status", ex.Message)
                MsgDialog("[Medium Error] Print Status can not be updated properly. Print function at the Home page may not work properly.")
            End Try

            ' Each customer has its own Try, so an exception on one row shows a message naming
            ' that customer and the loop moves on to the next one.
            For i As Integer = 0 To dtCustomer.Rows.Count - 1
                Try
                    Dim drPPCRecord As DataRow = dtCustomer.Rows(i)
                    Dim drDesktopRecordCustomer As DataRow

                    ' Nothing is returned when the desktop has no row for this UUID and ID. In
                    ' that case bSyncStatusIfRecordExistInDesktop and all desktop-side flags stay
                    ' False, which steers the branches below.
                    drDesktopRecordCustomer = Customer_ds.Customer.FindByUUIDID(SyncUUID, drPPCRecord("ID"))
                    ' Kept in the class field because the profile loop below matches profiles to
                    ' this customer by comparing against it.
                    SyncCustomerID = drPPCRecord("ID")

                    Dim bSyncStatusNotReady As Boolean = False
                    Dim bSyncStatusNormal As Boolean = False
                    Dim bSyncStatusNewRecord As Boolean = False
                    Dim bSyncStatusUpdatedRecord As Boolean = False
                    Dim bSyncStatusDeletedRecord As Boolean = False

                    Dim bSyncStatusIfRecordExistInDesktop As Boolean = False
                    Dim bSyncStatusNormal2 As Boolean = False
                    Dim bSyncStatusUpdatedRecord2 As Boolean = False
                    Dim bSyncStatusDeletedRecord2 As Boolean = False

                    ' Each flag is a substring test on the status text, so the flags are
                    ' independent and one status can raise several of them. The branches below are
                    ' separate If blocks, not an Else chain, so more than one can act on the same
                    ' row. A DBNull status turns into an empty string and raises no flag.
                    If drPPCRecord("SyncStatus").ToString.LastIndexOf("New") <> -1 Then
                        bSyncStatusNewRecord = True
                    End If

                    If drPPCRecord("SyncStatus").ToString.LastIndexOf("Updated") <> -1 Then
                        bSyncStatusUpdatedRecord = True
                    End If

                    If drPPCRecord("SyncStatus").ToString.LastIndexOf("Deleted") <> -1 Then
                        bSyncStatusDeletedRecord = True
                    End If

                    If drPPCRecord("SyncStatus").ToString.LastIndexOf("Normal") <> -1 Then
                        bSyncStatusNormal = True
                    End If

                    ' A NotReady customer still passes through the customer branches, but its
                    ' profiles are skipped entirely.
                    If drPPCRecord("SyncStatus").ToString.LastIndexOf("NotReady") <> -1 Then
                        bSyncStatusNotReady = True
                    End If


                    ' Only Updated, Deleted and Normal are read from the desktop row's status; the
                    ' device-only flags New and NotReady have no desktop counterpart here.
                    If Not drDesktopRecordCustomer Is Nothing Then
                        bSyncStatusIfRecordExistInDesktop = True

                        If drDesktopRecordCustomer("SyncStatus").ToString.LastIndexOf("Updated") <> -1 Then
                            bSyncStatusUpdatedRecord2 = True
                        End If

                        If drDesktopRecordCustomer("SyncStatus").ToString.LastIndexOf("Deleted") <> -1 Then
                            bSyncStatusDeletedRecord2 = True
                        End If

                        If drDesktopRecordCustomer("SyncStatus").ToString.LastIndexOf("Normal") <> -1 Then
                            bSyncStatusNormal2 = True
                        End If
                    End If

                    ' A new device record is inserted first. Only when the insert returns False
                    ' does the code fall back to treating it as a conflict with an existing
                    ' desktop row.
                    If bSyncStatusNewRecord = True Then
                        If Not InsertCustomerIntoDesktop(SyncUUID, drPPCRecord) Then
                            ' Without a desktop row there is nothing to reconcile against, so a
                            ' failed insert is simply reported.
                            If bSyncStatusIfRecordExistInDesktop Then
                                Try
                                    ' Set True whenever an update or a status reset below returns
                                    ' False; its only effect is deciding whether the error message
                                    ' is shown.
                                    Dim bIfSuccess As Boolean = False
                                    Dim dtPPCLastUpdate As Date = drPPCRecord("LastUpdate")
                                    Dim dtDesktopLastUpdate As Date = drDesktopRecordCustomer("LastUpdate")

                                    ' Last write wins by timestamp. A device row stamped 10:05
                                    ' against a desktop row stamped 10:00 copies the device data
                                    ' to the desktop. Equal stamps, such as 10:00 and 10:00, fall
                                    ' to the Else branch and copy the desktop row to the device.
                                    If dtPPCLastUpdate > dtDesktopLastUpdate Then         'PPC data overwrite the desktop data
                                        If Not UpdateDesktopCustomer(SyncUUID, drPPCRecord) Then
                                            bIfSuccess = True
                                        Else
                                            ' After the desktop is updated, the device row is
                                            ' marked Normal so that the next sync does not push it
                                            ' again. The status is reset only on the side that
                                            ' supplied the data.
                                            If Not SetPPCSyncStatus("Customer", "Normal", "ID = " & drPPCRecord("ID") & "") Then
                                                bIfSuccess = True
                                            End If
                                        End If
                                    Else
                                        If Not UpdatePPCCustomer(SyncUUID, drDesktopRecordCustomer) Then
                                            bIfSuccess = True
                                        Else
                                            ' The desktop filter needs both UUID and ID because
                                            ' desktop rows are keyed by distributor as well as by
                                            ' customer ID. The device filter uses ID alone.
                                            If Not SetDesktopSyncStatus("Customer", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ID = " & drPPCRecord("ID") & "") Then
                                                bIfSuccess = True
                                            End If
                                        End If
                                    End If

                                    If bIfSuccess Then
                                        MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                    End If
                                Catch ex As Exception
                                    ' Any exception in the conflict path lands here and is shown
                                    ' as the same per-customer error. One example is a DBNull
                                    ' LastUpdate that cannot convert to Date.
                                    MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                End Try
                            Else
                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                            End If
                        Else
                            ' After a successful insert only the device status is reset; the
                            ' desktop row keeps whatever status InsertCustomerIntoDesktop wrote.
                            If Not SetPPCSyncStatus("Customer", "Normal", "ID = '" & SyncCustomerID.ToString & "'") Then
                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                            End If
                        End If
                    End If

                    ' The New guard gives New precedence: a status that contains both New and
                    ' Updated is handled only by the insert branch above.
                    If bSyncStatusUpdatedRecord = True Then
                        If bSyncStatusNewRecord = False Then
                            Try
                                ' The timestamps are compared only when both sides report a
                                ' pending update. Otherwise the device copy overwrites the
                                ' desktop, which also covers the case of no desktop row at all.
                                If bSyncStatusUpdatedRecord2 Then
                                    Dim dtPPCLastUpdate As Date = drPPCRecord("LastUpdate")
                                    Dim dtDesktopLastUpdate As Date = drDesktopRecordCustomer("LastUpdate")

                                    ' Same tie rule as the insert fallback: only a strictly later
                                    ' device LastUpdate wins.
                                    If dtPPCLastUpdate > dtDesktopLastUpdate Then         'PPC data overwrite the desktop data
                                        If UpdateDesktopCustomer(SyncUUID, drPPCRecord) Then
                                            If Not SetPPCSyncStatus("Customer", "Normal", "ID = " & drPPCRecord("ID") & "") Then
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        Else
                                            MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                        End If
                                    Else
                                        If UpdatePPCCustomer(SyncUUID, drDesktopRecordCustomer) Then
                                            If Not SetDesktopSyncStatus("Customer", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ID = " & drPPCRecord("ID") & "") Then
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        Else
                                            MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                        End If
                                    End If
                                Else
                                    ' The desktop has no pending change of its own here, so the
                                    ' device data is applied without comparing LastUpdate.
                                    If UpdateDesktopCustomer(SyncUUID, drPPCRecord) Then
                                        If Not SetPPCSyncStatus("Customer", "Normal", "ID = " & drPPCRecord("ID") & "") Then
                                            MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                        End If
                                    Else
                                        MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                    End If
                                End If
                            Catch ex As Exception
                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                            End Try
                        End If
                    End If

                    ' A Normal device row has no local change, so only a pending desktop update
                    ' needs to flow back to the device. A Normal pair needs no work.
                    If bSyncStatusNormal = True Then
                        If bSyncStatusUpdatedRecord2 Then
                            If UpdatePPCCustomer(SyncUUID, drDesktopRecordCustomer) Then
                                If Not SetDesktopSyncStatus("Customer", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ID = " & drPPCRecord("ID") & "") Then
                                    MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                                End If
                            Else
                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & drPPCRecord("Name") & ") information. Please retry or CaldeRo has been damaged")
                            End If
                        End If
                    End If


                    'Below is transferring the customer profile information from the PPC to desktop application.
                    'Try Catch is used because when synchronizing, even the customer information can not be transfer into desktop, we need to go ahead and 
                    'process for the customer information.
                    If Not bSyncStatusNotReady Then
                        ' Scans the whole device Profile table for each customer and acts only on
                        ' rows whose CustomerID equals the current SyncCustomerID. The work
                        ' therefore grows with customers times profiles.
                        For j As Integer = 0 To dtProfile.Rows.Count - 1
                            If dtProfile.Rows(j)("CustomerID") = SyncCustomerID Then
                                ' Each profile has its own Try, so one failing profile does not
                                ' stop the others or the customer deletion step that follows the
                                ' loop.
                                Try
                                    Dim drPPCRecord2 As DataRow = dtProfile.Rows(j)
                                    Dim drDesktopRecordProfile As DataRow


                                    ' Same lookup pattern as for customers, keyed by distributor
                                    ' UUID and ProfileID; Nothing means the profile is not on the
                                    ' desktop yet.
                                    drDesktopRecordProfile = Profile_ds.Profile.FindByUUIDProfileID(SyncUUID, drPPCRecord2("ProfileID"))
                                    ' SyncProfileID feeds every ProfileID filter built during this
                                    ' iteration.
                                    SyncProfileID = drPPCRecord2("ProfileID")

                                    Dim bSyncStatusNotReady2 As Boolean = False
                                    Dim bSyncStatusNormal3 As Boolean = False
                                    Dim bSyncStatusNewRecord2 As Boolean = False
                                    Dim bSyncStatusUpdatedRecord3 As Boolean = False
                                    Dim bSyncStatusDeletedRecord3 As Boolean = False

                                    Dim bSyncStatusIfRecordExistInDesktop2 As Boolean = False
                                    Dim bSyncStatusNormal4 As Boolean = False
                                    Dim bSyncStatusUpdatedRecord4 As Boolean = False
                                    Dim bSyncStatusDeletedRecord4 As Boolean = False

                                    ' Profile flags follow the same substring rules as the
                                    ' customer flags, with a separate set for the desktop row.
                                    If drPPCRecord2("SyncStatus").ToString.LastIndexOf("New") <> -1 Then
                                        bSyncStatusNewRecord2 = True
                                    End If

                                    If drPPCRecord2("SyncStatus").ToString.LastIndexOf("Updated") <> -1 Then
                                        bSyncStatusUpdatedRecord3 = True
                                    End If

                                    If drPPCRecord2("SyncStatus").ToString.LastIndexOf("Deleted") <> -1 Then
                                        bSyncStatusDeletedRecord3 = True
                                    End If

                                    If drPPCRecord2("SyncStatus").ToString.LastIndexOf("Normal") <> -1 Then
                                        bSyncStatusNormal3 = True
                                    End If

                                    If drPPCRecord2("SyncStatus").ToString.LastIndexOf("NotReady") <> -1 Then
                                        bSyncStatusNotReady2 = True
                                    End If


                                    If Not drDesktopRecordProfile Is Nothing Then
                                        bSyncStatusIfRecordExistInDesktop2 = True

                                        If drDesktopRecordProfile("SyncStatus").ToString.LastIndexOf("Updated") <> -1 Then
                                            bSyncStatusUpdatedRecord4 = True
                                        End If

                                        If drDesktopRecordProfile("SyncStatus").ToString.LastIndexOf("Deleted") <> -1 Then
                                            bSyncStatusDeletedRecord4 = True
                                        End If

                                        If drDesktopRecordProfile("SyncStatus").ToString.LastIndexOf("Normal") <> -1 Then
                                            bSyncStatusNormal4 = True
                                        End If
                                    End If

                                    ' Mirrors the customer New branch: insert first, and fall back
                                    ' to a timestamp comparison only when the insert fails and a
                                    ' desktop row already exists.
                                    If bSyncStatusNewRecord2 = True Then
                                        If Not InsertProfileIntoDesktop(SyncUUID, drPPCRecord2) Then
                                            If bSyncStatusIfRecordExistInDesktop2 Then
                                                Try
                                                    Dim dtPPCLastUpdate As Date = drPPCRecord2("LastUpdate")
                                                    Dim dtDesktopLastUpdate As Date = drDesktopRecordProfile("LastUpdate")

                                                    ' Same tie rule as for customers: only a strictly
                                                    ' later device LastUpdate overwrites the desktop
                                                    ' profile; equal stamps send the desktop profile to
                                                    ' the device.
                                                    If dtPPCLastUpdate > dtDesktopLastUpdate Then         'PPC data overwrite the desktop data
                                                        If UpdateDesktopProfile(SyncUUID, drPPCRecord2) Then
                                                            If Not SetPPCSyncStatus("Profile", "Normal", "ProfileID = " & SyncProfileID.ToString & "") Then
                                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                            End If
                                                        Else
                                                            MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                        End If
                                                    Else
                                                        If UpdatePPCProfile(SyncUUID, drDesktopRecordProfile) Then
                                                            If Not SetDesktopSyncStatus("Profile", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ProfileID = " & SyncProfileID.ToString & "") Then
                                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                            End If
                                                        Else
                                                            MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                End Try
                                            Else
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        Else
                                            ' After a successful insert both status calls are
                                            ' attempted independently. A failed sync-status reset
                                            ' still lets the record status be set to NoGraphic,
                                            ' and each failure shows its own message.
                                            If Not SetPPCSyncStatus("Profile", "Normal", "ProfileID = " & SyncProfileID.ToString & "") Then
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                            If Not SetPPCRecordStatus("Profile", "NoGraphic", "ProfileID = " & SyncProfileID.ToString & "") Then
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        End If
                                    End If

                                    ' Skipped when the profile is also New, because the insert
                                    ' branch has already handled it.
                                    If bSyncStatusUpdatedRecord3 = True Then
                                        If bSyncStatusNewRecord2 = False Then
                                            ' Both sides changed, so the conflict is settled by
                                            ' LastUpdate exactly as in the customer Updated
                                            ' branch.
                                            If bSyncStatusUpdatedRecord4 Then
                                                Try
                                                    Dim dtPPCLastUpdate As Date = drPPCRecord2("LastUpdate")
                                                    Dim dtDesktopLastUpdate As Date = drDesktopRecordProfile("LastUpdate")

                                                    If dtPPCLastUpdate > dtDesktopLastUpdate Then         'PPC data overwrite the desktop data
                                                        If UpdateDesktopProfile(SyncUUID, drPPCRecord2) Then
                                                            If Not SetPPCSyncStatus("Profile", "Normal", "ProfileID = " & SyncProfileID.ToString & "") Then
                                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                            End If
                                                        Else
                                                            MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                        End If
                                                    Else
                                                        If UpdatePPCProfile(SyncUUID, drDesktopRecordProfile) Then
                                                            If Not SetDesktopSyncStatus("Profile", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ProfileID = " & SyncProfileID.ToString & "") Then
                                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                            End If
                                                        Else
                                                            MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                End Try
                                            Else
                                                ' With no pending desktop change, or no desktop row,
                                                ' the device profile is pushed to the desktop
                                                ' directly.
                                                If UpdateDesktopProfile(SyncUUID, drPPCRecord2) Then
                                                    If Not SetPPCSyncStatus("Profile", "Normal", "ProfileID = " & SyncProfileID.ToString & "") Then
                                                        MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                    End If
                                                Else
                                                    MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Mirrors the customer Normal branch: only a pending desktop
                                    ' update is sent back to the device.
                                    If bSyncStatusNormal3 = True Then
                                        If bSyncStatusUpdatedRecord4 Then
                                            If UpdatePPCProfile(SyncUUID, drDesktopRecordProfile) Then
                                                If Not SetDesktopSyncStatus("Profile", "Normal", "UUID = '" & drDistributor("UUID") & "' AND ProfileID = " & SyncProfileID.ToString & "") Then
                                                    MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                                End If
                                            Else
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        End If
                                    End If

                                    ' A profile is retired when it or its customer is marked
                                    ' Deleted on either side. Deleting a customer therefore
                                    ' retires each of its profiles here before the customer itself
                                    ' is handled. This check runs after the insert and update
                                    ' branches, so a profile marked both Updated and Deleted is
                                    ' synced first and then retired.
                                    If bSyncStatusDeletedRecord3 Or bSyncStatusDeletedRecord4 Or bSyncStatusDeletedRecord Or bSyncStatusDeletedRecord2 Then
                                        ' The desktop profile is set inactive rather than removed.
                                        ' The device row is deleted only after that succeeds, so a
                                        ' failed desktop step leaves the device profile in place
                                        ' for the next sync.
                                        If SetDesktopProfileToInactive(SyncUUID, drPPCRecord2("ProfileID")) Then
                                            If Not DeletePPCProfile(drPPCRecord2) Then
                                                MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                            End If
                                        Else
                                            MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(drPPCRecord2("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' drPPCRecord2 is declared inside the Try and is out of scope
                                    ' here, so the profile row is read again from dtProfile to
                                    ' build the message.
                                    MsgDialog("[Medium Error] Error was found while synchronizing customer profile(" & drPPCRecord("Name") & " on " & General.FormattingDate(dtProfile.Rows(j)("CreateDateTime")) & ") information. Please retry or CaldeRo has been damaged")
                                End Try
                            End If
                        Next
                    End If

                    ' Customer deletion runs only after all its profiles have been processed, in
                    ' the same order: the desktop row is set inactive first, and the device row is
                    ' deleted only on success.
                    If bSyncStatusDeletedRecord = True Or bSyncStatusDeletedRecord2 = True Then
                        ' The whole device row is passed here, whereas the profile counterpart
                        ' receives only the ProfileID.
                        If SetDesktopCustomerToInactive(SyncUUID, drPPCRecord) Then
                            If Not DeletePPCCustomer(drPPCRecord) Then
                                MsgDialog("[Medium Error] Error was found while synchronizing customer (" & dtCustomer.Rows(i)("Name") & ") information. Please retry or CaldeRo has been damaged")
                            End If
                        Else
                            MsgDialog("[Medium Error] Error was found while synchronizing customer (" & dtCustomer.Rows(i)("Name") & ") information. Please retry or CaldeRo has been damaged")
                        End If
                    End If

                Catch ex As Exception
                    ' drPPCRecord is scoped to the Try block, so the customer name is read from
                    ' dtCustomer again for the message.
                    MsgDialog("[Medium Error] Error was found while synchronizing customer (" & dtCustomer.Rows(i)("Name") & ") information. Please retry or CaldeRo has been damaged")
                End Try
            Next

            ' Reached after the loop whatever the per-record outcome, since those errors have
            ' already been shown one by one.
            SyncCustomerAndProfile = True

        Catch ex As Exception
            ' The exception text is logged before the dialog. Returning False lets the caller tell
            ' an aborted sync apart from one that finished with only per-record problems.
            General.Log("Location: [Sync] SyncCustomerAndProfile()", ex.Message)
            MsgDialog("[Serious Error] Unknown error has been found while synchronizing. Please retry or CaldeRo has been damaged")
            SyncCustomerAndProfile = False
        End Try
    End Function

#End Region
End Class
