' Lets the user choose a market (country) and a display language from lists read out of the local
' optimizer.sdf database, and shows the current choice of each. On load, the form's captions are
' fetched from the message table, and then both lists are filled. Each helper opens and closes its
' own connection. Picking a list item stores the choice in the shared userMarket or userLanguage
' value, calls SavePreferences and shows a confirmation text in the chosen language.
Imports System.Data.SqlServerCe

Public Class frmMarket

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmMarket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both list helpers read userLanguage and userMarket, so these must already hold the saved
        ' preferences when the form loads.
        Call InitScreen()
        Call MarketList()
        Call LanguageList()
    End Sub

    Private Sub InitScreen()

        Dim cn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        cn.Open()

        ' Message keys are the number followed by the language suffix, so with userLanguage "fr"
        ' the key is '1602fr', and English, stored without a suffix, uses '1602'.
        Label1.Text = GetOneValue(cn, "message", "alert_type", "message_key='" & 1602 & userLanguage & "'")
        Label3.Text = GetOneValue(cn, "message", "alert_type", "message_key='" & 1611 & userLanguage & "'")
        Label6.Text = GetOneValue(cn, "message", "alert_type", "message_key='" & 1645 & userLanguage & "'")

        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub MarketList()

        Dim cn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        cn.Open()

        ' The ? placeholder is positional, so the single parameter added below fills it whatever
        ' its name.
        Dim sqlQuery As String = "SELECT description, country_id FROM country " & _
                "WHERE language = ? " & _
                "ORDER BY description"

        Dim cmd As SqlCeCommand
        cmd = New SqlCeCommand(sqlQuery, cn)
        ' Appending "" turns a Nothing language into an empty string for the query.
        cmd.Parameters.Add(New SqlCeParameter("@language", userLanguage & ""))

        'clear our listview before anything
        lstMarket.Items.Clear()

        Try
            Dim dr As SqlCeDataReader = cmd.ExecuteReader()
            Dim item As ListViewItem
            While dr.Read
                item = New ListViewItem(dr.GetString(0))
                ' The hidden second column keeps country_id, which the selection handler reads
                ' back.
                item.SubItems.Add(dr.GetString(1))
                lstMarket.Items.Add(item)
            End While
            dr.Close()
        Catch ex As SqlCeException
            Call DisplaySQLCEErrors(ex)
        End Try
        cmd.Dispose()

        'populate current market
        lblMarket.Text = GetOneValue(cn, "country", "description", "language = '" & userLanguage & "' and country_id = '" & userMarket.PadLeft(2, "0"c) & "'")


        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub LanguageList()

        Dim cn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        cn.Open()

        Dim sqlQuery As String = "SELECT for_desc, language_key FROM language " & _
                "ORDER BY for_desc"

        Dim cmd As SqlCeCommand
        cmd = New SqlCeCommand(sqlQuery, cn)

        'clear our listview before anything
        lstLanguage.Items.Clear()

        Try
            Dim dr As SqlCeDataReader = cmd.ExecuteReader()
            Dim item As ListViewItem
            While dr.Read
                item = New ListViewItem(dr.GetString(0))
                item.SubItems.Add(dr.GetString(1))
                lstLanguage.Items.Add(item)
            End While
            dr.Close()
        Catch ex As SqlCeException
            Call DisplaySQLCEErrors(ex)
        End Try
        cmd.Dispose()

        'populate current language
        If userLanguage = "" Then
            ' English has no row lookup here because it is kept as an empty language key.
            lblLanguage.Text = "English"
        Else
            lblLanguage.Text = GetOneValue(cn, "language", "for_desc", "language_key = '" & userLanguage & "'")
        End If

        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub lstMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMarket.SelectedIndexChanged

        ' The event also fires when a selection is cleared, and then there is nothing to save;
        ' only the first selected item is used.
        If lstMarket.SelectedIndices.Count > 0 Then
            Dim index As Integer = lstMarket.SelectedIndices(0)
            Dim val As String
            Dim id As String
            val = lstMarket.Items(index).Text
            id = lstMarket.Items(index).SubItems(1).Text
            ' Converting through an integer drops the padding, so "07" is saved as "7", matching
            ' the padding done when the label is filled.
            id = CStr(CInt(id))
            userMarket = id
            lblMarket.Text = val

            SavePreferences()

            Dim msg As String = GetOneValueDB("message", "message", "message_key='" & 1001 & userLanguage & "'")
            ' The message text holds an [ARG1] marker that is replaced by the chosen market's
            ' display name.
            msg = msg.Replace("[ARG1]", val)
            MsgBox(msg, MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Contoso Optimizer")

        End If
    End Sub

    Private Sub lstLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLanguage.SelectedIndexChanged

        If lstLanguage.SelectedIndices.Count > 0 Then
            Dim index As Integer = lstLanguage.SelectedIndices(0)
            Dim val As String
            Dim id As String
            val = lstLanguage.Items(index).Text
            id = lstLanguage.Items(index).SubItems(1).Text

            userLanguage = id
            lblLanguage.Text = val

            ' English is kept as an empty suffix so that message keys use the bare number, as in
            ' the other lookups.
            If userLanguage = "en" Then userLanguage = ""

            SavePreferences()

            Dim msg As String = GetOneValueDB("message", "message", "message_key='" & 1002 & userLanguage & "'")
            msg = msg.Replace("[ARG1]", val)
            MsgBox(msg, MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Contoso Optimizer")
        End If
    End Sub

End Class
