''' <summary>
''' The desktop Distributor table (one row per device), keyed on UUID.
''' </summary>
Public Class Distributor_ds
    Inherits DataSet

    Public Sub New()
        MyBase.New("Distributor_ds")
        ' The table's columns and key are all set up in its own constructor.
        Tables.Add(New DistributorDataTable)
    End Sub

    Public ReadOnly Property Distributor() As DistributorDataTable
        Get
            ' Found by the name "Distributor" given in DistributorDataTable's constructor. The
            ' cast holds because that is the table added above.
            Return CType(Tables("Distributor"), DistributorDataTable)
        End Get
    End Property

    Public Class DistributorDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Distributor")
            ' 25 columns. CurrentCustomerID, CurrentProfileID and SyncRetry are Integer;
            ' LastUpdate, DateOfLastSync and DateOfLastUpload are DateTime; the rest are String.
            AddColumns(Me, "UUID", "CurrentCustomerID:I", "CurrentProfileID:I", "DistributorID", "Name", "MarketID", _
                "LanguageID", "GWP", "Email", "Phone", "DisplayID", "DisplayGWP", "DisplayEmail", "DisplayPhone", _
                "RecordStatus", "LastUpdate:D", "SyncStatus", "SyncRetry:I", "DateOfLastSync:D", "DateOfLastUpload:D", _
                "NotUsed1", "NotUsed2", "NotUsed3", "NotUsed4", "NotUsed5")
            ' Making UUID the key makes it unique and non-null, so adding a second row with the
            ' same UUID throws a ConstraintException. Rows.Find needs this key.
            PrimaryKey = New DataColumn() {Columns("UUID")}
        End Sub

        Public Function FindByUUID(ByVal UUID As String) As DistributorRow
            ' Rows.Find returns Nothing when no row has this UUID, and CType passes Nothing
            ' through, so callers must check for it.
            Return CType(Rows.Find(UUID), DistributorRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            ' Clone and Copy create the new table through CreateInstance, so copies stay
            ' DistributorDataTable.
            Return New DistributorDataTable
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DistributorRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' NewRow builds its rows here, which is what lets rows from this table be cast to
            ' DistributorRow.
            Return New DistributorRow(builder)
        End Function
    End Class

    Public Class DistributorRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so rows are made only through the table's NewRow.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Only this column and CurrentProfileID have typed properties; the other 23 columns are
        ''' read by name.
        ''' </summary>
        Public Property CurrentCustomerID() As Integer
            Get
                ' CInt of DBNull throws InvalidCastException. A new row's column holds DBNull
                ' until it is set, so set it before reading.
                Return CInt(Me("CurrentCustomerID"))
            End Get
            Set(ByVal value As Integer)
                Me("CurrentCustomerID") = value
            End Set
        End Property

        Public Property CurrentProfileID() As Integer
            Get
                Return CInt(Me("CurrentProfileID"))
            End Get
            Set(ByVal value As Integer)
                Me("CurrentProfileID") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds the named columns to Table: String, or "Name:I" Integer, "Name:D" DateTime.
    ''' </summary>
    Friend Shared Sub AddColumns(ByVal Table As DataTable, ByVal ParamArray Names() As String)
        ' For example, "LastUpdate:D" becomes a DateTime column named LastUpdate, and "Name" stays
        ' a String column.
        For Each n As String In Names
            Dim t As System.Type = GetType(String)
            If n.EndsWith(":I") Then t = GetType(Integer)
            If n.EndsWith(":D") Then t = GetType(DateTime)
            ' Everything from the first colon on is cut off. A name with any other suffix, such as
            ' "X:Q", becomes a String column named X.
            If n.Contains(":") Then n = n.Substring(0, n.IndexOf(":"))
            ' Columns.Add throws DuplicateNameException if the same name is given twice.
            Table.Columns.Add(n, t)
        Next
    End Sub
End Class

''' <summary>
''' The desktop Customer table, keyed on the device UUID and the customer ID.
''' </summary>
Public Class Customer_ds
    Inherits DataSet

    Public Sub New()
        MyBase.New("Customer_ds")
        Tables.Add(New CustomerDataTable)
    End Sub

    Public ReadOnly Property Customer() As CustomerDataTable
        Get
            Return CType(Tables("Customer"), CustomerDataTable)
        End Get
    End Property

    Public Class CustomerDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Customer")
            ' Reuses Distributor_ds.AddColumns. Of the 19 columns, ID and SyncRetry are Integer
            ' and LastUpdate is DateTime.
            Distributor_ds.AddColumns(Me, "UUID", "ID:I", "Name", "Gender", "Phone", "Email", "FaceSide", "DistributorID", _
                "PostalCode", "Ranking", "RecordStatus", "LastUpdate:D", "SyncStatus", "SyncRetry:I", _
                "NotUsed1", "NotUsed2", "NotUsed3", "NotUsed4", "NotUsed5")
            ' The compound key lets the same customer ID appear once per UUID. Customer 5 from two
            ' devices makes two rows, but the same UUID and ID twice throws.
            PrimaryKey = New DataColumn() {Columns("UUID"), Columns("ID")}
        End Sub

        Public Function FindByUUIDID(ByVal UUID As String, ByVal ID As Integer) As CustomerRow
            ' The values are given in the key's order, UUID then ID. Nothing is returned when no
            ' row matches.
            Return CType(Rows.Find(New Object() {UUID, ID}), CustomerRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New CustomerDataTable
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(CustomerRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CustomerRow(builder)
        End Function
    End Class

    Public Class CustomerRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' One of two typed properties; the other 17 columns are read by name.
        ''' </summary>
        Public Property Name() As String
            Get
                ' CStr of DBNull throws InvalidCastException, so an unset Name cannot be read
                ' through this property.
                Return CStr(Me("Name"))
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return CStr(Me("Email"))
            End Get
            Set(ByVal value As String)
                Me("Email") = value
            End Set
        End Property
    End Class
End Class

''' <summary>
''' The desktop Profile table, keyed on the device UUID and the profile ID.
''' </summary>
Public Class Profile_ds
    Inherits DataSet

    Public Sub New()
        MyBase.New("Profile_ds")
        Tables.Add(New ProfileDataTable)
    End Sub

    Public ReadOnly Property Profile() As ProfileDataTable
        Get
            Return CType(Tables("Profile"), ProfileDataTable)
        End Get
    End Property

    Public Class ProfileDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Profile")
            ' 40 columns. The 11 score columns, ProfileID, CustomerID and SyncRetry are Integer;
            ' CreateDateTime and LastUpdate are DateTime.
            Distributor_ds.AddColumns(Me, "UUID", "ProfileID:I", "CustomerID:I", "CreateDateTime:D", "WearMakeUp", "Breakout", _
                "CurrBreakout", "Acne", "DescBreakOut", "scoreDiscoloration1:I", "scoreDiscoloration2:I", "scoreDiscoloration3:I", _
                "scoreWrinkles:I", "scoreTexture:I", "scorePores:I", "scoreFinalDiscoloration:I", "scoreFinalWrinkles:I", _
                "scoreFinalTexture:I", "scoreFinalPores:I", "scoreTotal:I", "RecommendedSystem", "AdditionalSystem1", _
                "AdditionalSystem2", "AdditionalSystem3", "RecommendationScreen", "PlaceOrderItem", "ADPOrder", "PrintNotes", _
                "PrintStatus", "UploadStatus", "TabletSyncComputerName", "RecordStatus", "LastUpdate:D", "SyncStatus", _
                "SyncRetry:I", "NotUsed1", "NotUsed2", "NotUsed3", "NotUsed4", "NotUsed5")
            ' CustomerID is not part of the key, so a customer's profiles are found by scanning or
            ' by query, not by Find.
            PrimaryKey = New DataColumn() {Columns("UUID"), Columns("ProfileID")}
        End Sub

        Public Function FindByUUIDProfileID(ByVal UUID As String, ByVal ProfileID As Integer) As ProfileRow
            ' The values are given in the key's order, UUID then ProfileID. Nothing is returned
            ' when no row matches.
            Return CType(Rows.Find(New Object() {UUID, ProfileID}), ProfileRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New ProfileDataTable
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(ProfileRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ProfileRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' No typed properties, so every column of a profile row is read by name.
    ''' </summary>
    Public Class ProfileRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class

''' <summary>
''' One skin report being drawn: its label texts, distributor, customer and profile values, and
''' the images as bytes (table Image).
''' </summary>
Public Class dsImageReport
    Inherits DataSet

    Public Sub New()
        MyBase.New("dsImageReport")
        Tables.Add(New ImageDataTable)
    End Sub

    Public ReadOnly Property Image() As ImageDataTable
        Get
            Return CType(Tables("Image"), ImageDataTable)
        End Get
    End Property

    Public Class ImageDataTable
        Inherits DataTable

        ''' <summary>
        ''' 37 columns: 14 label texts, 15 strings, TotalScore, AnalysisDate and 6 images. No
        ''' primary key is set, so any number of rows, including identical ones, may be added.
        ''' </summary>
        Public Sub New()
            MyBase.New("Image")
            ' Builds LabelText1 to LabelText14, the names the ImageRow properties read.
            For i As Integer = 1 To 14
                Columns.Add("LabelText" & i, GetType(String))
            Next
            For Each n As String In New String() {"Dis_Name", "Dis_ID", "Dis_GWP", "Dis_Email", "Dis_Phone", "Dis_Market", _
                    "CustomerName", "Email", "Phone", "Order", "MakeUp", "FaceSide", "RecommendedSystem", "Notes", "PrimarySkinConcern"}
                Columns.Add(n, GetType(String))
            Next
            ' Long here, while the Profile table keeps scoreTotal as Integer; an Integer value
            ' widens into it without loss.
            Columns.Add("TotalScore", GetType(Long))
            Columns.Add("AnalysisDate", GetType(DateTime))
            For Each n As String In New String() {"CustomerPhoto", "DiscolorationImage", "LinesWrinklesImage", "TextureImage", _
                    "PoreImage", "TextureSrcImage"}
                ' Each image is kept whole in the row as a byte array.
                Columns.Add(n, GetType(Byte()))
            Next
        End Sub

        Public Function NewImageRow() As ImageRow
            ' NewRow only creates the row. It is not in the table until it is passed to Rows.Add.
            Return CType(NewRow(), ImageRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New ImageDataTable
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(ImageRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ImageRow(builder)
        End Function
    End Class

    Public Class ImageRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' The first of 14 label properties, each of which reads and writes its same-named String
        ''' column.
        ''' </summary>
        Public Property LabelText1() As String
            Get
                ' CType of DBNull to String throws InvalidCastException, so each label must be set
                ' before it is read.
                Return CType(Me("LabelText1"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText1") = value
            End Set
        End Property

        Public Property LabelText2() As String
            Get
                Return CType(Me("LabelText2"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText2") = value
            End Set
        End Property

        Public Property LabelText3() As String
            Get
                Return CType(Me("LabelText3"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText3") = value
            End Set
        End Property

        Public Property LabelText4() As String
            Get
                Return CType(Me("LabelText4"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText4") = value
            End Set
        End Property

        Public Property LabelText5() As String
            Get
                Return CType(Me("LabelText5"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText5") = value
            End Set
        End Property

        Public Property LabelText6() As String
            Get
                Return CType(Me("LabelText6"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText6") = value
            End Set
        End Property

        Public Property LabelText7() As String
            Get
                Return CType(Me("LabelText7"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText7") = value
            End Set
        End Property

        Public Property LabelText8() As String
            Get
                Return CType(Me("LabelText8"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText8") = value
            End Set
        End Property

        Public Property LabelText9() As String
            Get
                Return CType(Me("LabelText9"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText9") = value
            End Set
        End Property

        Public Property LabelText10() As String
            Get
                Return CType(Me("LabelText10"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText10") = value
            End Set
        End Property

        Public Property LabelText11() As String
            Get
                Return CType(Me("LabelText11"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText11") = value
            End Set
        End Property

        Public Property LabelText12() As String
            Get
                Return CType(Me("LabelText12"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText12") = value
            End Set
        End Property

        Public Property LabelText13() As String
            Get
                Return CType(Me("LabelText13"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText13") = value
            End Set
        End Property

        Public Property LabelText14() As String
            Get
                Return CType(Me("LabelText14"), String)
            End Get
            Set(ByVal value As String)
                Me("LabelText14") = value
            End Set
        End Property

        ''' <summary>
        ''' The six Dis_ properties hold the distributor's values, each in its own String column.
        ''' </summary>
        Public Property Dis_Name() As String
            Get
                Return CType(Me("Dis_Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_Name") = value
            End Set
        End Property

        Public Property Dis_ID() As String
            Get
                Return CType(Me("Dis_ID"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_ID") = value
            End Set
        End Property

        Public Property Dis_GWP() As String
            Get
                Return CType(Me("Dis_GWP"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_GWP") = value
            End Set
        End Property

        Public Property Dis_Email() As String
            Get
                Return CType(Me("Dis_Email"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_Email") = value
            End Set
        End Property

        Public Property Dis_Phone() As String
            Get
                Return CType(Me("Dis_Phone"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_Phone") = value
            End Set
        End Property

        Public Property Dis_Market() As String
            Get
                Return CType(Me("Dis_Market"), String)
            End Get
            Set(ByVal value As String)
                Me("Dis_Market") = value
            End Set
        End Property

        Public Property CustomerName() As String
            Get
                Return CType(Me("CustomerName"), String)
            End Get
            Set(ByVal value As String)
                Me("CustomerName") = value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return CType(Me("Email"), String)
            End Get
            Set(ByVal value As String)
                Me("Email") = value
            End Set
        End Property

        Public Property Phone() As String
            Get
                Return CType(Me("Phone"), String)
            End Get
            Set(ByVal value As String)
                Me("Phone") = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets make Order an ordinary identifier here; the column itself is still named
        ''' "Order".
        ''' </summary>
        Public Property [Order]() As String
            Get
                Return CType(Me("Order"), String)
            End Get
            Set(ByVal value As String)
                Me("Order") = value
            End Set
        End Property

        Public Property MakeUp() As String
            Get
                Return CType(Me("MakeUp"), String)
            End Get
            Set(ByVal value As String)
                Me("MakeUp") = value
            End Set
        End Property

        Public Property FaceSide() As String
            Get
                Return CType(Me("FaceSide"), String)
            End Get
            Set(ByVal value As String)
                Me("FaceSide") = value
            End Set
        End Property

        Public Property RecommendedSystem() As String
            Get
                Return CType(Me("RecommendedSystem"), String)
            End Get
            Set(ByVal value As String)
                Me("RecommendedSystem") = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return CType(Me("Notes"), String)
            End Get
            Set(ByVal value As String)
                Me("Notes") = value
            End Set
        End Property

        Public Property PrimarySkinConcern() As String
            Get
                Return CType(Me("PrimarySkinConcern"), String)
            End Get
            Set(ByVal value As String)
                Me("PrimarySkinConcern") = value
            End Set
        End Property

        Public Property TotalScore() As Long
            Get
                ' A DBNull TotalScore throws here, as there is no default value.
                Return CType(Me("TotalScore"), Long)
            End Get
            Set(ByVal value As Long)
                Me("TotalScore") = value
            End Set
        End Property

        Public Property AnalysisDate() As Date
            Get
                ' CType of DBNull to Date throws InvalidCastException, so an unset date cannot be
                ' read.
                Return CType(Me("AnalysisDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("AnalysisDate") = value
            End Set
        End Property

        Public Property CustomerPhoto() As Byte()
            Get
                ' The cast fails on DBNull, so a report row with no photo must be checked with
                ' IsNull before this is read.
                Return CType(Me("CustomerPhoto"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("CustomerPhoto") = value
            End Set
        End Property

        Public Property DiscolorationImage() As Byte()
            Get
                Return CType(Me("DiscolorationImage"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("DiscolorationImage") = value
            End Set
        End Property

        Public Property LinesWrinklesImage() As Byte()
            Get
                Return CType(Me("LinesWrinklesImage"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("LinesWrinklesImage") = value
            End Set
        End Property

        Public Property TextureImage() As Byte()
            Get
                Return CType(Me("TextureImage"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("TextureImage") = value
            End Set
        End Property

        Public Property PoreImage() As Byte()
            Get
                Return CType(Me("PoreImage"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("PoreImage") = value
            End Set
        End Property

        ''' <summary>
        ''' The last of the six image columns. Like the others, it reads back whatever byte array
        ''' was stored.
        ''' </summary>
        Public Property TextureSrcImage() As Byte()
            Get
                Return CType(Me("TextureSrcImage"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("TextureSrcImage") = value
            End Set
        End Property
    End Class
End Class
