' Builds a product recommendation from the user's stored answers and shows it as a tree of product
' types with their products, next to a summary text and a usage-note tab. Six parallel ArrayLists
' hold one row per product: id, name, blurb, type id, type name and usage order, with a
' placeholder at index 0. Every pass walks these lists from index 1 using the shared key and
' buffer_tot fields. BuildRecommendation fills the lists with RecommendDB, then reshapes them in a
' fixed order: MarketDB, CoreDB, LevelDB and RecommendLogic. DisplayRecommendation only reads the
' lists, so it runs after them; the tree is first built when the products tab opens with an empty
' tree, and picAll rebuilds it after toggling ShowAll.
Imports System.Data.SqlServerCe

Public Class frmRecommend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When False, LevelDB keeps only the product types listed for the user's usage level and
    ''' gender; when True that filter is skipped. Load sets it True and picAll toggles it.
    ''' </summary>
    Private ShowAll As Boolean
    ''' <summary>
    ''' Six lists kept in step, one entry per product in each, with a placeholder at index 0 ("x",
    ''' or 0 for usage order). Every insert or removal must touch all six at the same index, or rows
    ''' from different products get mixed.
    ''' </summary>
    Dim bufferProdID As New System.Collections.ArrayList
    Dim bufferProdDesc As New System.Collections.ArrayList
    Dim bufferBlurbDesc As New System.Collections.ArrayList
    Dim bufferProdTypeID As New System.Collections.ArrayList
    Dim bufferProdTypeDesc As New System.Collections.ArrayList
    Dim bufferUsageOrder As New System.Collections.ArrayList
    Private fieldPos As Integer
    ''' <summary>
    ''' Row cursor shared by RecommendDB, RecommendLogic, MarketDB, CoreDB and LevelDB. Each pass
    ''' resets it to 1, so passes must run one after another, never nested.
    ''' </summary>
    Private key As Integer
    Private SQL As String
    Private cmd As SqlCeCommand
    Private dtr As SqlCeDataReader
    ''' <summary>
    ''' Row count used as the loop bound; passes that add or remove rows refresh it right after the
    ''' change so the bound follows the lists.
    ''' </summary>
    Private buffer_tot As Integer
    Private prodtype_key As String
    Private prodtype_desc As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raises the shared CloseForm flag whenever the form closes.
    ''' </summary>
    Private Sub frmRecommend_OnClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        CloseForm = True
    End Sub

    ''' <summary>
    ''' Sets the same flag as the Closed handler, so it is raised as soon as the form loses
    ''' activation, even while it stays open.
    ''' </summary>
    Private Sub frmRecommend_Inactive(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        CloseForm = True
    End Sub

    ''' <summary>
    ''' ShowAll starts True, so the first tree built shows every product type.
    ''' </summary>
    Private Sub frmRecommend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitScreen()
        ShowAll = True
        ' With the answers complete, the summary is shown and the tree is cleared, so opening the
        ' products tab triggers the first build in tabRecommend_SelectedIndexChanged.
        If IsFinished() Then
            ShowSummary()
            treeProducts.Nodes.Clear()
        Else
            txtSummary.Text = GetOneValueDB("message", "alert_type", "message_key='1643" & userLanguage & "'")
            ' Removing index 1 twice drops the second and third tabs: after the first removal, the
            ' third tab shifts into index 1. Only the first tab, holding message 1643, remains.
            tabRecommend.TabPages.RemoveAt(1)
            tabRecommend.TabPages.RemoveAt(1)
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads the translated captions for the labels and tabs over one connection that is opened and
    ''' closed here; Label3 reuses Label1's caption.
    ''' </summary>
    Private Sub InitScreen()

        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        Label1.Text = GetOneValue(myConnection, "message", "alert_type", "message_key='1639" & userLanguage & "'")
        Label3.Text = Label1.Text
        lblProductName.Text = GetOneValue(myConnection, "message", "alert_type", "message_key='1743" & userLanguage & "'")

        tabSummary.Text = GetOneValue(myConnection, "message", "alert_type", "message_key='1664" & userLanguage & "'")
        tabProducts.Text = GetOneValue(myConnection, "message", "alert_type", "message_key='1663" & userLanguage & "'")
        tabNotes.Text = GetOneValue(myConnection, "message", "alert_type", "message_key='1739" & userLanguage & "'")


        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Joins three base messages and several answer-dependent messages, with a blank line between
    ''' each, into the summary box. Each test is a substring search over userProfile.Answers, so a
    ''' code such as "skn003|41" is also found inside a longer value that begins with it, like
    ''' "skn003|410".
    ''' </summary>
    Private Sub ShowSummary()
        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        Dim summaryText As String = ""

        summaryText = summaryText & GetOneValue(myConnection, "message", "alert_type", "message_key='1654" & userLanguage & "'")
        summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1679" & userLanguage & "'")
        summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1683" & userLanguage & "'")
        If InStr(userProfile.Answers, "skn020|191") > 0 Or InStr(userProfile.Answers, "skn021|201") > 0 Then
            summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1681" & userLanguage & "'")
        End If
        If InStr(userProfile.Answers, "skn003|41") > 0 Then
            summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1682" & userLanguage & "'")
        End If
        ' "|141," carries no question tag, so it matches answer 141 under any question when a
        ' comma follows it.
        If InStr(userProfile.Answers, "|141,") > 0 Or InStr(userProfile.Answers, "skn021|210") > 0 Then
            summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1684" & userLanguage & "'")
        End If
        ' Message 1685 needs skn020|192 or skn021|202, plus either skn022|211 or skn022|212, or
        ' else both skn022|213 and skn001|11.
        If InStr(userProfile.Answers, "skn020|192") > 0 Or InStr(userProfile.Answers, "skn021|202") > 0 Then
            If InStr(userProfile.Answers, "skn022|211") > 0 Or InStr(userProfile.Answers, "skn022|212") > 0 Then
                summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1685" & userLanguage & "'")
            Else
                If InStr(userProfile.Answers, "skn022|213") > 0 And InStr(userProfile.Answers, "skn001|11") > 0 Then
                    summaryText = summaryText & vbCrLf & vbCrLf & GetOneValue(myConnection, "message", "alert_type", "message_key='1685" & userLanguage & "'")
                End If
            End If
        End If

        txtSummary.Text = summaryText

        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the stages in the order they depend on: the profile fields parsed here feed the
    ''' queries, RecommendDB refills the lists, and MarketDB, CoreDB, LevelDB and RecommendLogic
    ''' each rewrite them in place.
    ''' </summary>
    Private Sub BuildRecommendation()

        ' Each field is read as a fixed number of characters after its seven-character "tag|"
        ' marker; for example, "skn001|11," gives Gender "11". Usage level and wrinkle take three
        ' characters.
        fieldPos = InStr(userProfile.Answers, "skn001|")
        userProfile.Gender = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn008|")
        userProfile.SkinType = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn009|")
        userProfile.Climate = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn022|")
        userProfile.UsageLevel = Mid(userProfile.Answers, fieldPos + 7, 3)
        fieldPos = InStr(userProfile.Answers, "skn019|")
        userProfile.Wrinkle = Mid(userProfile.Answers, fieldPos + 7, 3)

        lblStatus.Text = GetOneValueDB("message", "alert_type", "message_key='1714" & userLanguage & "'")
        progressBar.Visible = True
        progressBar.Value = 20

        GC.Collect()
        Application.DoEvents()

        RecommendDB()

        ' Advances the bar by its Minimum value between stages.
        progressBar.Value += progressBar.Minimum
        MarketDB()
        CoreDB()

        GC.Collect()
        progressBar.Value += progressBar.Minimum
        LevelDB()

        RecommendLogic()


        GC.Collect()
        lblStatus.Text = ""
        progressBar.Visible = False

    End Sub

    ''' <summary>
    ''' Refills the lists from one query. It selects products in the user's language whose recommend
    ''' row matches the primary concern exactly, and whose gender, skin type and secondary concern
    ''' either match or are empty. Results are sorted by usage_order; DisplayRecommendation opens a
    ''' new heading each time the type name changes from the previous row.
    ''' </summary>
    Private Sub RecommendDB()
        ' skn001 gender
        ' skn008 skin type
        ' skn009 climate
        ' skn019 wrinkle
        ' skn022 usage
        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        SQL = "SELECT regprod.prod_id, regprod.description, blurb.description, prodtype.prodtype_id, prodtype.description, prodtype.usage_order FROM ((regprod INNER JOIN recommend ON regprod.prod_id = recommend.prod_id) INNER JOIN prodtype ON recommend.prodtype_id = prodtype.prodtype_id) LEFT JOIN blurb ON (recommend.blurb_id = blurb.blurb_id AND blurb.language = '" & userLanguage & "') WHERE (((regprod.language)='" & userLanguage & "') AND ((prodtype.language)='" & userLanguage & "') AND ((recommend.gender)='" & userProfile.Gender & "' OR (recommend.gender)='') AND ((recommend.skin_type)='" & userProfile.SkinType & "' OR (recommend.skin_type)='') AND ((recommend.prim_con)='" & userProfile.Primary & "') AND ((recommend.sec_con)='" & userProfile.Secondary & "' OR (recommend.sec_con)='')) order by usage_order ASC"

        bufferProdID.Clear()
        bufferProdDesc.Clear()
        bufferBlurbDesc.Clear()
        bufferProdTypeID.Clear()
        bufferProdTypeDesc.Clear()
        bufferUsageOrder.Clear()

        ' Added after the clears, so the placeholder sits at index 0 even when the query returns
        ' no rows; that leaves a count of 1, which every pass skips.
        bufferProdID.Add("x")
        bufferProdDesc.Add("x")
        bufferBlurbDesc.Add("x")
        bufferProdTypeID.Add("x")
        bufferProdTypeDesc.Add("x")
        bufferUsageOrder.Add(0)

        cmd = New SqlCeCommand(SQL, myConnection)
        Try
            dtr = cmd.ExecuteReader()
            key = 1
            Do While dtr.Read
                bufferProdID.Add(dtr.GetString(0))
                bufferProdDesc.Add(dtr.GetString(1))
                ' The LEFT JOIN gives NULL when no blurb exists in the user's language. An empty
                ' string is stored instead, which the tree's select handler treats as no usage
                ' note.
                If dtr.IsDBNull(2) Then
                    bufferBlurbDesc.Add("")
                Else
                    bufferBlurbDesc.Add(dtr.GetString(2))
                End If
                bufferProdTypeID.Add(dtr.GetString(3))
                bufferProdTypeDesc.Add(dtr.GetString(4))
                bufferUsageOrder.Add(dtr.GetValue(5))
                key = key + 1
            Loop
            dtr.Close()
            dtr.Dispose()
        Catch ex As SqlCeException
            DisplaySQLCEErrors(ex)
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Applies answer-driven rules to the current lists. Products 108 and 107 are dropped for
    ''' certain answers or Gender "12". Products 115 and 110 are each inserted at most once,
    ''' directly after a qualifying row.
    ''' </summary>
    Private Sub RecommendLogic()

        Dim x As Integer
        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        Dim drecommend As Boolean = False
        Dim dpremium As Boolean = False
        Dim brecommend As Boolean = False

        buffer_tot = bufferProdID.Count
        key = 1
        ' The test runs before the body, so a list holding only the placeholder is skipped.
        ' The loop ends when key reaches the current count, after the last row.
        Do While key < buffer_tot
            'Gel Foaming Cleanser
            If bufferProdID(key) = "108" Then
                ' Removing at key and then stepping key back makes the key += 1 at the end of the
                ' iteration land on the row that slid into this index, so no row is skipped.
                If InStr(userProfile.Answers, "skn011|101") > 0 Or InStr(userProfile.Answers, "skn011|103") > 0 Or userProfile.Gender = "12" Then
                    bufferProdID.RemoveAt(key)
                    bufferProdDesc.RemoveAt(key)
                    bufferBlurbDesc.RemoveAt(key)
                    bufferProdTypeID.RemoveAt(key)
                    bufferProdTypeDesc.RemoveAt(key)
                    bufferUsageOrder.RemoveAt(key)
                    key -= 1
                    buffer_tot = bufferProdTypeID.Count
                End If
            End If

            'E-Gel
            If bufferProdID(key) = "107" Then
                ' Same removal as for 108. After any removal, the tests that follow in this
                ' iteration read the previous row, or the placeholder when key drops to 0, whose
                ' "x" values fail each test.
                If InStr(userProfile.Answers, "skn011|103") > 0 Or userProfile.Gender = "12" Then
                    bufferProdID.RemoveAt(key)
                    bufferProdDesc.RemoveAt(key)
                    bufferBlurbDesc.RemoveAt(key)
                    bufferProdTypeID.RemoveAt(key)
                    bufferProdTypeDesc.RemoveAt(key)
                    bufferUsageOrder.RemoveAt(key)
                    key -= 1
                    buffer_tot = bufferProdTypeID.Count
                End If
            End If

            'Recommend Edge Dome
            If InStr(userProfile.Answers, "skn009|81") > 0 And bufferProdTypeID(key) = "3" And drecommend = False Then
                ' Reached only when skn009|81 is present, the row's type id is "3" and no product
                ' 115 has been inserted yet. This comparison then always holds, since the id
                ' equals "3".
                If bufferProdTypeID(key) >= "3" Then
                    x = 1
                    ' Deletes every existing row with id 115, stepping x back after each removal,
                    ' so the product appears once after the insert below. buffer_tot is at least 2
                    ' here because key is at least 1 and below it, so x = 1 is a valid start.
                    Do
                        If bufferProdID(x) = "115" Then
                            bufferProdID.RemoveAt(x)
                            bufferProdDesc.RemoveAt(x)
                            bufferBlurbDesc.RemoveAt(x)
                            bufferProdTypeID.RemoveAt(x)
                            bufferProdTypeDesc.RemoveAt(x)
                            bufferUsageOrder.RemoveAt(x)
                            x -= 1
                            buffer_tot = bufferProdTypeID.Count
                        End If
                        x += 1
                    Loop Until x = buffer_tot
                    ' The new row goes right after the current row, with type "3", the type name
                    ' for key "03", a fixed usage order of 6 and the name followed by "...". For
                    ' example, a current row at index 4 is followed by product 115 at index 5.
                    bufferProdID.Insert(key + 1, "115")
                    Dim desc As String = GetOneValue(myConnection, "regprod", "description", "product_key = '115" & userLanguage & "'")
                    bufferProdDesc.Insert(key + 1, desc & "...")
                    desc = GetOneValue(myConnection, "blurb", "description", "blurb_key = '00020" & userLanguage & "'")
                    bufferBlurbDesc.Insert(key + 1, desc)
                    bufferProdTypeID.Insert(key + 1, "3")
                    prodtype_desc = GetOneValue(myConnection, "prodtype", "description", "prodtype_key = '03" & userLanguage & "'")
                    bufferProdTypeDesc.Insert(key + 1, prodtype_desc)
                    bufferUsageOrder.Insert(key + 1, 6)
                    buffer_tot = bufferProdID.Count
                    ' Stepping key back makes the current row be examined again; drecommend now
                    ' blocks a second insert.
                    key -= 1
                    drecommend = True
                End If
            End If

            'Recommend Lip Care
            If InStr(userProfile.Answers, "skn016|151") > 0 And brecommend = False Then
                ' Triggered by answer skn016|151 at the first real row whose type id is
                ' numerically 3 or above. brecommend limits this to one insertion per run.
                If Val(bufferProdTypeID(key)) >= 3 Then
                    ' Same remove-then-insert pattern as for product 115, here for product 110
                    ' with blurb 00024. The row is filed under type "3" whatever the type of the
                    ' row it follows, so its type name can differ from its neighbours.
                    x = 1
                    Do
                        If bufferProdID(x) = "110" Then
                            bufferProdID.RemoveAt(x)
                            bufferProdDesc.RemoveAt(x)
                            bufferBlurbDesc.RemoveAt(x)
                            bufferProdTypeID.RemoveAt(x)
                            bufferProdTypeDesc.RemoveAt(x)
                            bufferUsageOrder.RemoveAt(x)
                            x -= 1
                            buffer_tot = bufferProdTypeID.Count
                        End If
                        x += 1
                    Loop Until x = buffer_tot
                    bufferProdID.Insert(key + 1, "110")
                    Dim desc As String = GetOneValue(myConnection, "regprod", "description", "product_key = '110" & userLanguage & "'")
                    bufferProdDesc.Insert(key + 1, desc & "...")
                    desc = GetOneValue(myConnection, "blurb", "description", "blurb_key = '00024" & userLanguage & "'")
                    bufferBlurbDesc.Insert(key + 1, desc)
                    bufferProdTypeID.Insert(key + 1, "3")
                    prodtype_desc = GetOneValue(myConnection, "prodtype", "description", "prodtype_key = '03" & userLanguage & "'")
                    bufferProdTypeDesc.Insert(key + 1, prodtype_desc)
                    bufferUsageOrder.Insert(key + 1, 6)
                    buffer_tot = bufferProdID.Count
                    ' The current row is examined again; brecommend stops a repeat.
                    key -= 1
                    brecommend = True
                End If
            End If

            key += 1
        Loop

        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' For each row, looks up a market entry for the user's country and the row's product. Five
    ''' filters are tried from most to least specific: primary plus secondary concern, skin type
    ''' plus climate, primary only, secondary only, then none. The first key that CBool turns True
    ''' is used.
    ''' </summary>
    Private Sub MarketDB()
        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        buffer_tot = bufferProdTypeID.Count
        key = 1
        Do While key < buffer_tot

            Dim market_key, newprod_id, blurb_key As String
            market_key = GetOneValue(myConnection, "market", "market_key", "country_id = '" & userMarket & "' and oldprod_id = '" & bufferProdID(key) & "' and prim_con = '" & userProfile.Primary & "' and sec_con = '" & userProfile.Secondary & "' and skin_type = '' and climate = ''")
            If Not CBool(market_key) Then
                market_key = GetOneValue(myConnection, "market", "market_key", "country_id = '" & userMarket & "' and oldprod_id = '" & bufferProdID(key) & "' and prim_con = '' and sec_con = '' and skin_type = '" & userProfile.SkinType & "' and climate = '" & userProfile.Climate & "'")
                If Not CBool(market_key) Then
                    market_key = GetOneValue(myConnection, "market", "market_key", "country_id = '" & userMarket & "' and oldprod_id = '" & bufferProdID(key) & "' and prim_con = '" & userProfile.Primary & "' and sec_con = '' and skin_type = '' and climate = ''")
                    If Not CBool(market_key) Then
                        market_key = GetOneValue(myConnection, "market", "market_key", "country_id = '" & userMarket & "' and oldprod_id = '" & bufferProdID(key) & "' and prim_con = '' and sec_con = '" & userProfile.Secondary & "' and skin_type = '' and climate = ''")
                        If Not CBool(market_key) Then
                            market_key = GetOneValue(myConnection, "market", "market_key", "country_id = '" & userMarket & "' and oldprod_id = '" & bufferProdID(key) & "' and prim_con = '' and sec_con = '' and skin_type = '' and climate = ''")
                        End If
                    End If
                End If
            End If


            'Replace if substitution exist
            If CBool(market_key) Then
                ' A found entry either replaces the row's product with newprod_id, keeping its
                ' type and usage order, or, when newprod_id is empty, removes the row from all six
                ' lists.
                newprod_id = GetOneValue(myConnection, "market", "newprod_id", "market_key = '" & market_key & "'")
                If Not newprod_id = "" Then
                    bufferProdID(key) = newprod_id
                    ' Product keys are the id padded to three digits plus the language code; for
                    ' example, id "7" gives "007" followed by userLanguage.
                    bufferProdDesc(key) = GetOneValue(myConnection, "regprod", "description", "product_key='" & newprod_id.PadLeft(3, "0"c) & userLanguage & "'")
                    blurb_key = GetOneValue(myConnection, "market", "blurb_id", "market_key = '" & market_key & "'")
                    bufferBlurbDesc(key) = GetOneValue(myConnection, "blurb", "description", "blurb_key='" & blurb_key & userLanguage & "'")
                Else
                    bufferProdID.RemoveAt(key)
                    bufferProdDesc.RemoveAt(key)
                    bufferBlurbDesc.RemoveAt(key)
                    bufferProdTypeID.RemoveAt(key)
                    bufferProdTypeDesc.RemoveAt(key)
                    bufferUsageOrder.RemoveAt(key)
                    key -= 1
                    buffer_tot = bufferProdTypeID.Count
                End If
            End If

            key += 1
        Loop
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces each row whose name contains "Core" with products from coreprod chosen by skin type
    ''' and climate. A single row that also matches the ifAny column against Gender is preferred;
    ''' otherwise every matching row is used, so one Core row can become several.
    ''' </summary>
    Private Sub CoreDB()
        Dim x As Integer
        Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myConnection.Open()

        buffer_tot = bufferProdID.Count
        key = 1
        Do While key < buffer_tot
            If InStr(bufferProdDesc(key), "Core") > 0 Then
                Dim blurb_desc, prod_desc As String
                Dim rc As SqlCeDataReader

                ' A result of Nothing means no gender-specific match. Columns 5 and 6 hold the new
                ' product id and its blurb key.
                rc = GetOneRow(myConnection, "coreprod", "skin_type = '" & userProfile.SkinType & "' and climate = '" & userProfile.Climate & "' and oldprod_id = '" & bufferProdID(key) & "' and ifAny ='" & userProfile.Gender & "'")
                'Look for specif skin type
                If Not rc Is Nothing Then
                    bufferProdID(key) = rc.GetString(5)
                    prod_desc = GetOneValue(myConnection, "regprod", "description", "product_key='" & rc.GetString(5).PadLeft(3, "0"c) & userLanguage & "'")
                    bufferProdDesc(key) = prod_desc
                    blurb_desc = GetOneValue(myConnection, "blurb", "description", "blurb_key='" & rc.GetString(6) & userLanguage & "'")
                    bufferBlurbDesc(key) = blurb_desc
                    rc.Close()
                End If

                'No Skin Specific
                If rc Is Nothing Then
                    ' Runs only when the gender-specific lookup found nothing. rc was closed above
                    ' but is not Nothing, so this branch is skipped after a match.
                    SQL = "SELECT * FROM coreprod WHERE skin_type = '" & userProfile.SkinType & "' and climate = '" & userProfile.Climate & "' and oldprod_id = '" & bufferProdID(key) & "'"
                    cmd = New SqlCeCommand(SQL, myConnection)
                    x = 0
                    Try
                        dtr = cmd.ExecuteReader()
                        Do While dtr.Read
                            ' The first result overwrites the current row in place; its type id
                            ' and usage order stay.
                            If x = 0 Then
                                bufferProdID(key) = dtr.GetString(5)
                                prod_desc = GetOneValue(myConnection, "regprod", "description", "product_key='" & dtr.GetString(5).PadLeft(3, "0"c) & userLanguage & "'")
                                bufferProdDesc(key) = prod_desc
                                blurb_desc = GetOneValue(myConnection, "blurb", "description", "blurb_key='" & dtr.GetString(6) & userLanguage & "'")
                                bufferBlurbDesc(key) = blurb_desc
                                'bufferProdTypeID(key) and bufferUsageOrder(key) stay the same 
                                x = x + 1
                            Else
                                ' Each further result is inserted at key, in front of the current
                                ' row, and key steps forward to follow that row. For results A, B
                                ' and C on a row at index 4: A overwrites index 4, B gives B,A at
                                ' 4–5, C gives B,C,A at 4–6, and key ends on A at 6.
                                bufferProdID.Insert(key, dtr.GetString(5))
                                prod_desc = GetOneValue(myConnection, "regprod", "description", "product_key='" & dtr.GetString(5).PadLeft(3, "0"c) & userLanguage & "'")
                                bufferProdDesc.Insert(key, prod_desc)
                                blurb_desc = GetOneValue(myConnection, "blurb", "description", "blurb_key='" & dtr.GetString(6) & userLanguage & "'")
                                bufferBlurbDesc.Insert(key, blurb_desc)
                                ' Read before its own insert, so bufferProdTypeID(key) is still
                                ' the current row's type, which is copied to the new row. The type
                                ' name is then looked up with the id padded to two digits, and the
                                ' usage order is copied the same way.
                                bufferProdTypeID.Insert(key, bufferProdTypeID(key))
                                prodtype_key = bufferProdTypeID(key)
                                prodtype_desc = GetOneValue(myConnection, "prodtype", "description", "prodtype_key = '" & prodtype_key.PadLeft(2, "0"c) & userLanguage & "'")
                                bufferProdTypeDesc.Insert(key, prodtype_desc)
                                bufferUsageOrder.Insert(key, bufferUsageOrder(key))
                                key = key + 1
                                buffer_tot = bufferProdTypeID.Count
                                x = x + 1
                            End If
                        Loop
                        dtr.Close()
                    Catch ex As SqlCeException
                        DisplaySQLCEErrors(ex)
                    End Try
                End If
            End If

            ' key moves past the Core row, and the inserted rows all lie before it, so none of
            ' them is examined again.
            key += 1
        Loop
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Filters only when ShowAll is False, keeping rows whose product type appears in the level
    ''' row's prodtype_id list for the user's usage level and gender.
    ''' </summary>
    Private Sub LevelDB()

        If ShowAll = False Then
            Dim myConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
            myConnection.Open()

            Dim list As String = GetOneValue(myConnection, "level", "prodtype_id", "level_id='" & userProfile.UsageLevel & "' and gender = '" & userProfile.Gender & "'")
            Dim prodtype As String
            buffer_tot = bufferProdTypeID.Count
            key = 1
            Do While key < buffer_tot
                prodtype_key = bufferProdTypeID(key)
                ' Type id "3" becomes ",03,", so every entry in the list, including the first and
                ' last, needs commas on both sides to match. With an empty list, every row is
                ' removed.
                prodtype = "," & prodtype_key.PadLeft(2, "0"c) & ","
                If InStr(list, prodtype) = 0 Then
                    bufferProdID.RemoveAt(key)
                    bufferProdDesc.RemoveAt(key)
                    bufferBlurbDesc.RemoveAt(key)
                    bufferProdTypeID.RemoveAt(key)
                    bufferProdTypeDesc.RemoveAt(key)
                    bufferUsageOrder.RemoveAt(key)
                    key -= 1
                    buffer_tot = bufferProdTypeID.Count
                End If
                key += 1
            Loop

            myConnection.Close()
            myConnection.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the lists without changing them. A heading node starts whenever a
    ''' row's type name differs from the previous row's. Each product becomes a child of the heading
    ''' stored under its type name, with its blurb in Tag.
    ''' </summary>
    Private Sub DisplayRecommendation()
        Dim prodtypeNode As TreeNode
        Dim prodNode As TreeNode
        Dim x As Integer
        ' This local key shadows the shared field, so building the tree leaves the passes' cursor
        ' untouched.
        Dim key As Integer
        Dim prodhash As New System.Collections.Specialized.ListDictionary()
        x = bufferProdTypeID.Count
        Dim count As Integer = 0

        key = 1

        treeProducts.Nodes.Clear()

        Do While key < x
            ' Comparing with index key - 1 is why the placeholder exists; its "x" makes the first
            ' real row open a heading.
            If bufferProdTypeDesc(key) <> bufferProdTypeDesc(key - 1) Then
                count += 1
                Dim node As New TreeNode
                node.Text = bufferProdTypeDesc(key)
                treeProducts.Nodes.Add(node)
                ' If a type name returns after a different one, a second heading with the same
                ' text is added. This entry then points to it, so later rows of that type attach
                ' there.
                prodhash(bufferProdTypeDesc(key)) = node
            End If

            prodNode = New TreeNode
            prodNode.Text = bufferProdDesc(key)
            prodNode.Tag = bufferBlurbDesc(key)

            prodtypeNode = prodhash(bufferProdTypeDesc(key))
            prodtypeNode.Nodes.Add(prodNode)

            key += 1
        Loop

    End Sub

    ''' <summary>
    ''' Heading nodes have no Tag and products without a blurb have "", so neither passes this test.
    ''' A product with a note fills the notes tab and switches to it.
    ''' </summary>
    Private Sub treeProducts_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeProducts.AfterSelect
        If treeProducts.SelectedNode.Tag <> "" Then
            lblProductName.Text = treeProducts.SelectedNode.Text
            txtUsageNote.Text = treeProducts.SelectedNode.Tag
            tabRecommend.SelectedIndex = 2
        End If
    End Sub

    ''' <summary>
    ''' Runs only the first stage after repeating BuildRecommendation's profile parsing, and shows
    ''' the unprocessed query result. The tree is filled before switching to tab 1, so the tab
    ''' handler finds nodes and does not rebuild, unless the query returned nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        fieldPos = InStr(userProfile.Answers, "skn001|")
        userProfile.Gender = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn008|")
        userProfile.SkinType = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn009|")
        userProfile.Climate = Mid(userProfile.Answers, fieldPos + 7, 2)
        fieldPos = InStr(userProfile.Answers, "skn022|")
        userProfile.UsageLevel = Mid(userProfile.Answers, fieldPos + 7, 3)
        fieldPos = InStr(userProfile.Answers, "skn019|")
        userProfile.Wrinkle = Mid(userProfile.Answers, fieldPos + 7, 3)

        RecommendDB()
        DisplayRecommendation()
        tabRecommend.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Buttons 2, 3, 4 and 6 each apply one pass to whatever the lists hold now and redraw.
    ''' Pressing one twice applies that pass twice; for example, a second MarketDB looks up
    ''' substitutes for ids that were already substituted.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MarketDB()
        DisplayRecommendation()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        CoreDB()
        DisplayRecommendation()
    End Sub

    ''' <summary>
    ''' LevelDB changes nothing here while ShowAll is True.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        LevelDB()
        DisplayRecommendation()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim test As New frmTest()
        test.Show()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        RecommendLogic()
        DisplayRecommendation()
    End Sub

    ''' <summary>
    ''' Builds the tree only when the products tab is selected and the tree is empty, so returning
    ''' to the tab keeps the existing result. picAll is shown only while the level filter is active.
    ''' </summary>
    Private Sub tabRecommend_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRecommend.SelectedIndexChanged
        If tabRecommend.SelectedIndex = 1 And treeProducts.Nodes.Count = 0 Then
            BuildRecommendation()
            DisplayRecommendation()
            treeProducts.ExpandAll()
            If treeProducts.Nodes.Count > 0 Then
                treeProducts.SelectedNode = treeProducts.Nodes(0)
            End If
            If ShowAll Then
                picAll.Visible = False
            Else
                picAll.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation with a message that depends on the current mode, flips ShowAll and
    ''' rebuilds everything. A full rebuild is needed because LevelDB removes rows that only a fresh
    ''' RecommendDB restores.
    ''' </summary>
    Private Sub picAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAll.Click
        Dim outstr As String

        If ShowAll = False Then
            outstr = GetOneValueDB("message", "alert_type", "message_key='1756" & userLanguage & "'")
            If MsgBox(outstr, MsgBoxStyle.YesNo, "LanveFen Optimizer") = MsgBoxResult.Yes Then
                ShowAll = True
                ' The tree still has nodes when the tab switches, so the tab handler does not
                ' build; the explicit rebuild below does.
                tabRecommend.SelectedIndex = 1
                GC.Collect()
                BuildRecommendation()
                DisplayRecommendation()
                treeProducts.ExpandAll()
                If treeProducts.Nodes.Count > 0 Then
                    treeProducts.SelectedNode = treeProducts.Nodes(0)
                End If
            End If
        Else
            outstr = GetOneValueDB("message", "alert_type", "message_key='1757" & userLanguage & "'")
            If MsgBox(outstr, MsgBoxStyle.YesNo, "LanveFen Optimizer") = MsgBoxResult.Yes Then
                ShowAll = False
                tabRecommend.SelectedIndex = 1
                GC.Collect()
                BuildRecommendation()
                DisplayRecommendation()
                treeProducts.ExpandAll()
                If treeProducts.Nodes.Count > 0 Then
                    treeProducts.SelectedNode = treeProducts.Nodes(0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then calls RecommendToTask and shows message 1759.
    ''' </summary>
    Private Sub picMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMemo.Click
        Dim outstr As String = GetOneValueDB("message", "alert_type", "message_key='1758" & userLanguage & "'")

        Dim answer As MsgBoxResult = MsgBox(outstr, MsgBoxStyle.YesNo, "LanveFen Optimizer")

        If answer = MsgBoxResult.Yes Then
            RecommendToTask()
            outstr = GetOneValueDB("message", "alert_type", "message_key='1759" & userLanguage & "'")
            MsgBox(outstr, MsgBoxStyle.Information, "LanveFen Optimizer")
        End If

    End Sub

    Private Sub RecommendToTask()

    End Sub

    ''' <summary>
    ''' Treats the answers as finished when they contain the skn003 tag with any value and a primary
    ''' concern is set.
    ''' </summary>
    Private Function IsFinished() As Boolean
        If InStr(userProfile.Answers, "skn003") > 0 And userProfile.Primary <> "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sets the flag before closing; the Closed handler sets it again.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        CloseForm = True
        Me.Close()
    End Sub

End Class
