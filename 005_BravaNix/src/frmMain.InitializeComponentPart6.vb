#Region " Imports "
Imports BravaNix.DataClass
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Web.Mail
Imports BravaNix.Common
Imports BravaNix.NetworkLib
Imports BravaNix.C1Util
Imports C1.C1Excel
Imports System.diagnostics
Imports System.Xml.Xsl

#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Profile Data Adapter"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecordStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecordStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinTone", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinTone", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinTone1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinTone", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SyncStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SyncStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SyncStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SyncStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_TotalProfile", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TotalProfile", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_TotalProfile1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TotalProfile", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UploadStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UploadStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UploadStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UploadStatus", System.Data.DataRowVersion.Original, Nothing))
		'
		'Profile_da
		'
		Me.Profile_da.DeleteCommand = Me.OleDbDeleteCommand3
		Me.Profile_da.InsertCommand = Me.OleDbInsertCommand3
		Me.Profile_da.SelectCommand = Me.OleDbSelectCommand3
		Me.Profile_da.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Profile", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AdditionalSystem1", "AdditionalSystem1"), New System.Data.Common.DataColumnMapping("AdditionalSystem2", "AdditionalSystem2"), New System.Data.Common.DataColumnMapping("ADPOrder", "ADPOrder"), New System.Data.Common.DataColumnMapping("CreateDateTime", "CreateDateTime"), New System.Data.Common.DataColumnMapping("CustomerID", "CustomerID"), New System.Data.Common.DataColumnMapping("DescBreakOut", "DescBreakOut"), New System.Data.Common.DataColumnMapping("FaceSide", "FaceSide"), New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("LastProfileMostConcern", "LastProfileMostConcern"), New System.Data.Common.DataColumnMapping("Notes", "Notes"), New System.Data.Common.DataColumnMapping("NotUsed1", "NotUsed1"), New System.Data.Common.DataColumnMapping("NotUsed2", "NotUsed2"), New System.Data.Common.DataColumnMapping("NotUsed3", "NotUsed3"), New System.Data.Common.DataColumnMapping("NotUsed4", "NotUsed4"), New System.Data.Common.DataColumnMapping("NotUsed5", "NotUsed5"), New System.Data.Common.DataColumnMapping("PlaceOrderItem", "PlaceOrderItem"), New System.Data.Common.DataColumnMapping("PrintStatus", "PrintStatus"), New System.Data.Common.DataColumnMapping("Ranking", "Ranking"), New System.Data.Common.DataColumnMapping("RecommendedSystem", "RecommendedSystem"), New System.Data.Common.DataColumnMapping("RecordStatus", "RecordStatus"), New System.Data.Common.DataColumnMapping("scoreDiscoloration1", "scoreDiscoloration1"), New System.Data.Common.DataColumnMapping("scoreDiscoloration2", "scoreDiscoloration2"), New System.Data.Common.DataColumnMapping("scoreDiscoloration3", "scoreDiscoloration3"), New System.Data.Common.DataColumnMapping("scoreLinesWrinkles", "scoreLinesWrinkles"), New System.Data.Common.DataColumnMapping("scorePores1", "scorePores1"), New System.Data.Common.DataColumnMapping("scorePores2", "scorePores2"), New System.Data.Common.DataColumnMapping("scoreTexture", "scoreTexture"), New System.Data.Common.DataColumnMapping("scoreTotal", "scoreTotal"), New System.Data.Common.DataColumnMapping("scoreTotalDiscoloration", "scoreTotalDiscoloration"), New System.Data.Common.DataColumnMapping("scoreTotalLinesWrinkles", "scoreTotalLinesWrinkles"), New System.Data.Common.DataColumnMapping("scoreTotalPores", "scoreTotalPores"), New System.Data.Common.DataColumnMapping("scoreTotalTexture", "scoreTotalTexture"), New System.Data.Common.DataColumnMapping("SkinType", "SkinType"), New System.Data.Common.DataColumnMapping("SyncStatus", "SyncStatus"), New System.Data.Common.DataColumnMapping("UploadStatus", "UploadStatus"), New System.Data.Common.DataColumnMapping("UUID", "UUID"), New System.Data.Common.DataColumnMapping("WearMakeUp", "WearMakeUp")})})
		Me.Profile_da.UpdateCommand = Me.OleDbUpdateCommand3
		'
		'OleDbDeleteCommand3
		'
		Me.OleDbDeleteCommand3.CommandText = "DELETE FROM Profile WHERE (ID = ?) AND (UUID = ?) AND (ADPOrder = ? OR ? IS NULL " & _
			"AND ADPOrder IS NULL) AND (AdditionalSystem1 = ? OR ? IS NULL AND AdditionalSys" & _
			"tem1 IS NULL) AND (AdditionalSystem2 = ? OR ? IS NULL AND AdditionalSystem2 IS " & _
			"NULL) AND (CreateDateTime = ? OR ? IS NULL AND CreateDateTime IS NULL) AND (Cust" & _
			"omerID = ? OR ? IS NULL AND CustomerID IS NULL) AND (DescBreakOut = ? OR ? IS NU" & _
			"LL AND DescBreakOut IS NULL) AND (FaceSide = ? OR ? IS NULL AND FaceSide IS NULL" & _
			") AND (LastProfileMostConcern = ? OR ? IS NULL AND LastProfileMostConcern IS NUL" & _
			"L) AND (NotUsed1 = ? OR ? IS NULL AND NotUsed1 IS NULL) AND (NotUsed2 = ? OR ? I" & _
			"S NULL AND NotUsed2 IS NULL) AND (NotUsed3 = ? OR ? IS NULL AND NotUsed3 IS NULL" & _
			") AND (NotUsed4 = ? OR ? IS NULL AND NotUsed4 IS NULL) AND (NotUsed5 = ? OR ? IS" & _
			" NULL AND NotUsed5 IS NULL) AND (PlaceOrderItem = ? OR ? IS NULL AND PlaceOrderI" & _
			"tem IS NULL) AND (PrintStatus = ? OR ? IS NULL AND PrintStatus IS NULL) AND (Ran" & _
			"king = ? OR ? IS NULL AND Ranking IS NULL) AND (RecommendedSystem = ? OR ? IS NU" & _
			"LL AND RecommendedSystem IS NULL) AND (RecordStatus = ? OR ? IS NULL AND RecordS" & _
			"tatus IS NULL) AND (SkinType = ? OR ? IS NULL AND SkinType IS NULL) AND (SyncSta" & _
			"tus = ? OR ? IS NULL AND SyncStatus IS NULL) AND (UploadStatus = ? OR ? IS NULL " & _
			"AND UploadStatus IS NULL) AND (WearMakeUp = ? OR ? IS NULL AND WearMakeUp IS NUL" & _
			"L) AND (scoreDiscoloration1 = ? OR ? IS NULL AND scoreDiscoloration1 IS NULL) AN" & _
			"D (scoreDiscoloration2 = ? OR ? IS NULL AND scoreDiscoloration2 IS NULL) AND (sc" & _
			"oreDiscoloration3 = ? OR ? IS NULL AND scoreDiscoloration3 IS NULL) AND (scoreLi" & _
			"nesWrinkles = ? OR ? IS NULL AND scoreLinesWrinkles IS NULL) AND (scorePores1 = " & _
			"? OR ? IS NULL AND scorePores1 IS NULL) AND (scorePores2 = ? OR ? IS NULL AND sco" & _
			"rePores2 IS NULL) AND (scoreTexture = ? OR ? IS NULL AND scoreTexture IS NULL) AN" & _
			"D (scoreTotal = ? OR ? IS NULL AND scoreTotal IS NULL) AND (scoreTotalDiscoloratio" & _
			"n = ? OR ? IS NULL AND scoreTotalDiscoloration IS NULL) AND (scoreTotalLinesWrink" & _
			"les = ? OR ? IS NULL AND scoreTotalLinesWrinkles IS NULL) AND (scoreTotalPores = " & _
			"? OR ? IS NULL AND scoreTotalPores IS NULL) AND (scoreTotalTexture = ? OR ? IS N" & _
			"ULL AND scoreTotalTexture IS NULL)"
		Me.OleDbDeleteCommand3.Connection = Me.DBConnector
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UUID", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UUID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ADPOrder", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ADPOrder", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ADPOrder1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ADPOrder", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem11", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem2", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem21", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CreateDateTime", System.Data.OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CreateDateTime", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CreateDateTime1", System.Data.OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CreateDateTime", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CustomerID", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CustomerID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CustomerID1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CustomerID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_DescBreakOut", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DescBreakOut", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_DescBreakOut1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DescBreakOut", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FaceSide", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FaceSide", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FaceSide1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FaceSide", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_LastProfileMostConcern", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LastProfileMostConcern", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_LastProfileMostConcern1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LastProfileMostConcern", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed11", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed2", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed21", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed3", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed31", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed4", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed4", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed41", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed4", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed5", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed5", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed51", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed5", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PlaceOrderItem", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PlaceOrderItem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PlaceOrderItem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PlaceOrderItem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PrintStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PrintStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PrintStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PrintStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Ranking", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ranking", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Ranking1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ranking", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecommendedSystem", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecommendedSystem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecommendedSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecommendedSystem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecordStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecordStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecordStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecordStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinType", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinType", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinType1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinType", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SyncStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SyncStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SyncStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SyncStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UploadStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UploadStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UploadStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UploadStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_WearMakeUp", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WearMakeUp", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_WearMakeUp1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WearMakeUp", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration11", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration2", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration21", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration3", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreDiscoloration31", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreDiscoloration3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreLinesWrinkles", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreLinesWrinkles1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreLinesWrinkles", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scorePores1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scorePores1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scorePores11", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scorePores1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scorePores2", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scorePores2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scorePores21", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scorePores2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTexture", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTexture", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTexture1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTexture", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotal", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotal", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotal1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotal", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalDiscoloration", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalDiscoloration", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalDiscoloration1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalDiscoloration", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalLinesWrinkles", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalLinesWrinkles1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalLinesWrinkles", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalPores", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalPores", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalPores1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalPores", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalTexture", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalTexture", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_scoreTotalTexture1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "scoreTotalTexture", System.Data.DataRowVersion.Original, Nothing))
		'
		'OleDbInsertCommand3
		'
		Me.OleDbInsertCommand3.CommandText = "INSERT INTO Profile(AdditionalSystem1, AdditionalSystem2, ADPOrder, CreateDateTime, " & _
			"CustomerID, DescBreakOut, FaceSide, ID, LastProfileMostConcern, Notes, NotUsed1, " & _
			"NotUsed2, NotUsed3, NotUsed4, NotUsed5, PlaceOrderItem, PrintStatus, Ranking, " & _
			"RecommendedSystem, RecordStatus, scoreDiscoloration1, scoreDiscoloration2, " & _
			"scoreDiscoloration3, scoreLinesWrinkles, scorePores1, scorePores2, scoreTexture, " & _
			"scoreTotal, scoreTotalDiscoloration, scoreTotalLinesWrinkles, scoreTotalPores, " & _
			"scoreTotalTexture, SkinType, SyncStatus, UploadStatus, UUID, WearMakeUp) VALUES (" & _
			"?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " & _
			"?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " & _
			"?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " & _
			"?, ?, ?, ?, ?, ?, ?)"
		Me.OleDbInsertCommand3.Connection = Me.DBConnector
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("AdditionalSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, "AdditionalSystem1"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("AdditionalSystem2", System.Data.OleDb.OleDbType.VarWChar, 50, "AdditionalSystem2"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("ADPOrder", System.Data.OleDb.OleDbType.VarWChar, 50, "ADPOrder"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("CreateDateTime", System.Data.OleDb.OleDbType.DBTimeStamp, 0, "CreateDateTime"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("CustomerID", System.Data.OleDb.OleDbType.Integer, 0, "CustomerID"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("DescBreakOut", System.Data.OleDb.OleDbType.VarWChar, 50, "DescBreakOut"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("FaceSide", System.Data.OleDb.OleDbType.VarWChar, 50, "FaceSide"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("ID", System.Data.OleDb.OleDbType.Integer, 0, "ID"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("LastProfileMostConcern", System.Data.OleDb.OleDbType.VarWChar, 50, "LastProfileMostConcern"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Notes", System.Data.OleDb.OleDbType.VarWChar, 0, "Notes"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed1", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed1"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed2", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed2"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed3", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed3"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed4", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed4"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed5", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed5"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("PlaceOrderItem", System.Data.OleDb.OleDbType.VarWChar, 50, "PlaceOrderItem"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("PrintStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "PrintStatus"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Ranking", System.Data.OleDb.OleDbType.VarWChar, 50, "Ranking"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("RecommendedSystem", System.Data.OleDb.OleDbType.VarWChar, 50, "RecommendedSystem"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("RecordStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "RecordStatus"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration1", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration1"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration2", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration2"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration3", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration3"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, "scoreLinesWrinkles"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scorePores1", System.Data.OleDb.OleDbType.Integer, 0, "scorePores1"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scorePores2", System.Data.OleDb.OleDbType.Integer, 0, "scorePores2"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTexture", System.Data.OleDb.OleDbType.Integer, 0, "scoreTexture"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotal", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotal"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalDiscoloration", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalDiscoloration"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalLinesWrinkles"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalPores", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalPores"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalTexture", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalTexture"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("SkinType", System.Data.OleDb.OleDbType.VarWChar, 50, "SkinType"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("SyncStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "SyncStatus"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("UploadStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "UploadStatus"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", System.Data.OleDb.OleDbType.VarWChar, 50, "UUID"))
		Me.OleDbInsertCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("WearMakeUp", System.Data.OleDb.OleDbType.VarWChar, 50, "WearMakeUp"))

		'
		'OleDbSelectCommand3
		'
		Me.OleDbSelectCommand3.CommandText = "SELECT * FROM Profile"
		Me.OleDbSelectCommand3.Connection = Me.DBConnector
		'
		'OleDbUpdateCommand3
		'
		Me.OleDbUpdateCommand3.CommandText = "UPDATE Profile SET AdditionalSystem1 = ?, AdditionalSystem2 = ?, ADPOrder = ?, " & _
			"CreateDateTime = ?, CustomerID = ?, DescBreakOut = ?, FaceSide = ?, ID = ?, " & _
			"LastProfileMostConcern = ?, Notes = ?, NotUsed1 = ?, NotUsed2 = ?, NotUsed3 = ?, " & _
			"NotUsed4 = ?, NotUsed5 = ?, PlaceOrderItem = ?, PrintStatus = ?, Ranking = ?, " & _
			"RecommendedSystem = ?, RecordStatus = ?, scoreDiscoloration1 = ?, scoreDiscoloration2 = ?, " & _
			"scoreDiscoloration3 = ?, scoreLinesWrinkles = ?, scorePores1 = ?, scorePores2 = ?, " & _
			"scoreTexture = ?, scoreTotal = ?, scoreTotalDiscoloration = ?, scoreTotalLinesWrinkles = ?, " & _
			"scoreTotalPores = ?, scoreTotalTexture = ?, SkinType = ?, SyncStatus = ?, UploadStatus = ?, " & _
			"UUID = ?, WearMakeUp = ? WHERE (ID = ?) AND (UUID = ?) " & _
			"AND (ADPOrder = ? OR ? IS NULL AND ADPOrder IS NULL) " & _
			"AND (AdditionalSystem1 = ? OR ? IS NULL AND AdditionalSystem1 IS NULL) " & _
			"AND (AdditionalSystem2 = ? OR ? IS NULL AND AdditionalSystem2 IS NULL) " & _
			"AND (CreateDateTime = ? OR ? IS NULL AND CreateDateTime IS NULL) " & _
			"AND (CustomerID = ? OR ? IS NULL AND CustomerID IS NULL) " & _
			"AND (DescBreakOut = ? OR ? IS NULL AND DescBreakOut IS NULL) " & _
			"AND (FaceSide = ? OR ? IS NULL AND FaceSide IS NULL) " & _
			"AND (LastProfileMostConcern = ? OR ? IS NULL AND LastProfileMostConcern IS NULL) " & _
			"AND (NotUsed1 = ? OR ? IS NULL AND NotUsed1 IS NULL) " & _
			"AND (NotUsed2 = ? OR ? IS NULL AND NotUsed2 IS NULL) " & _
			"AND (NotUsed3 = ? OR ? IS NULL AND NotUsed3 IS NULL) " & _
			"AND (NotUsed4 = ? OR ? IS NULL AND NotUsed4 IS NULL) " & _
			"AND (NotUsed5 = ? OR ? IS NULL AND NotUsed5 IS NULL) " & _
			"AND (PlaceOrderItem = ? OR ? IS NULL AND PlaceOrderItem IS NULL) " & _
			"AND (PrintStatus = ? OR ? IS NULL AND PrintStatus IS NULL) " & _
			"AND (Ranking = ? OR ? IS NULL AND Ranking IS NULL) " & _
			"AND (RecommendedSystem = ? OR ? IS NULL AND RecommendedSystem IS NULL) " & _
			"AND (RecordStatus = ? OR ? IS NULL AND RecordStatus IS NULL) " & _
			"AND (SkinType = ? OR ? IS NULL AND SkinType IS NULL) " & _
			"AND (SyncStatus = ? OR ? IS NULL AND SyncStatus IS NULL) " & _
			"AND (UploadStatus = ? OR ? IS NULL AND UploadStatus IS NULL) " & _
			"AND (WearMakeUp = ? OR ? IS NULL AND WearMakeUp IS NULL) " & _
			"AND (scoreDiscoloration1 = ? OR ? IS NULL AND scoreDiscoloration1 IS NULL) " & _
			"AND (scoreDiscoloration2 = ? OR ? IS NULL AND scoreDiscoloration2 IS NULL) " & _
			"AND (scoreDiscoloration3 = ? OR ? IS NULL AND scoreDiscoloration3 IS NULL) " & _
			"AND (scoreLinesWrinkles = ? OR ? IS NULL AND scoreLinesWrinkles IS NULL) " & _
			"AND (scorePores1 = ? OR ? IS NULL AND scorePores1 IS NULL) " & _
			"AND (scorePores2 = ? OR ? IS NULL AND scorePores2 IS NULL) " & _
			"AND (scoreTexture = ? OR ? IS NULL AND scoreTexture IS NULL) " & _
			"AND (scoreTotal = ? OR ? IS NULL AND scoreTotal IS NULL) " & _
			"AND (scoreTotalDiscoloration = ? OR ? IS NULL AND scoreTotalDiscoloration IS NULL) " & _
			"AND (scoreTotalLinesWrinkles = ? OR ? IS NULL AND scoreTotalLinesWrinkles IS NULL) " & _
			"AND (scoreTotalPores = ? OR ? IS NULL AND scoreTotalPores IS NULL) " & _
			"AND (scoreTotalTexture = ? OR ? IS NULL AND scoreTotalTexture IS NULL)"
		Me.OleDbUpdateCommand3.Connection = Me.DBConnector
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("AdditionalSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, "AdditionalSystem1"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("AdditionalSystem2", System.Data.OleDb.OleDbType.VarWChar, 50, "AdditionalSystem2"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("ADPOrder", System.Data.OleDb.OleDbType.VarWChar, 50, "ADPOrder"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("CreateDateTime", System.Data.OleDb.OleDbType.DBTimeStamp, 0, "CreateDateTime"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("CustomerID", System.Data.OleDb.OleDbType.Integer, 0, "CustomerID"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("DescBreakOut", System.Data.OleDb.OleDbType.VarWChar, 50, "DescBreakOut"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("FaceSide", System.Data.OleDb.OleDbType.VarWChar, 50, "FaceSide"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("ID", System.Data.OleDb.OleDbType.Integer, 0, "ID"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("LastProfileMostConcern", System.Data.OleDb.OleDbType.VarWChar, 50, "LastProfileMostConcern"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Notes", System.Data.OleDb.OleDbType.VarWChar, 0, "Notes"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed1", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed1"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed2", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed2"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed3", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed3"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed4", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed4"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("NotUsed5", System.Data.OleDb.OleDbType.VarWChar, 50, "NotUsed5"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("PlaceOrderItem", System.Data.OleDb.OleDbType.VarWChar, 50, "PlaceOrderItem"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("PrintStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "PrintStatus"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Ranking", System.Data.OleDb.OleDbType.VarWChar, 50, "Ranking"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("RecommendedSystem", System.Data.OleDb.OleDbType.VarWChar, 50, "RecommendedSystem"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("RecordStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "RecordStatus"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration1", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration1"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration2", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration2"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreDiscoloration3", System.Data.OleDb.OleDbType.Integer, 0, "scoreDiscoloration3"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, "scoreLinesWrinkles"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scorePores1", System.Data.OleDb.OleDbType.Integer, 0, "scorePores1"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scorePores2", System.Data.OleDb.OleDbType.Integer, 0, "scorePores2"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTexture", System.Data.OleDb.OleDbType.Integer, 0, "scoreTexture"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotal", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotal"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalDiscoloration", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalDiscoloration"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalLinesWrinkles", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalLinesWrinkles"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalPores", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalPores"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("scoreTotalTexture", System.Data.OleDb.OleDbType.Integer, 0, "scoreTotalTexture"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("SkinType", System.Data.OleDb.OleDbType.VarWChar, 50, "SkinType"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("SyncStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "SyncStatus"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("UploadStatus", System.Data.OleDb.OleDbType.VarWChar, 50, "UploadStatus"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", System.Data.OleDb.OleDbType.VarWChar, 50, "UUID"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("WearMakeUp", System.Data.OleDb.OleDbType.VarWChar, 50, "WearMakeUp"))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_UUID", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "UUID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ADPOrder", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ADPOrder", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ADPOrder1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ADPOrder", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem11", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem2", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_AdditionalSystem21", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdditionalSystem2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CreateDateTime", System.Data.OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CreateDateTime", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CreateDateTime1", System.Data.OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CreateDateTime", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CustomerID", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CustomerID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_CustomerID1", System.Data.OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "CustomerID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_DescBreakOut", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DescBreakOut", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_DescBreakOut1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DescBreakOut", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FaceSide", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FaceSide", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FaceSide1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FaceSide", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_LastProfileMostConcern", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LastProfileMostConcern", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_LastProfileMostConcern1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LastProfileMostConcern", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed11", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed1", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed2", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed21", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed2", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed3", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed31", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed3", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed4", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed4", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed41", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed4", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed5", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed5", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_NotUsed51", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "NotUsed5", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PlaceOrderItem", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PlaceOrderItem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PlaceOrderItem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PlaceOrderItem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PrintStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PrintStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_PrintStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PrintStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Ranking", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ranking", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Ranking1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ranking", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecommendedSystem", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecommendedSystem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecommendedSystem1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecommendedSystem", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecordStatus", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecordStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_RecordStatus1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "RecordStatus", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinType", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinType", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand3.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_SkinType1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SkinType", System.Data.DataRowVersion.Original, Nothing))

	End Sub
#End Region
End Class
