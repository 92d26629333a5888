' Runs the main screen of a German/English term lookup. On load it reads the configuration and UI
' labels, opens the database connection and sets the menu check marks; the search button then runs
' GetData, which fills KListControl with result panels. Search settings (source language, row cap,
' whether partial matches are allowed) are kept in shared pub variables. The settings handlers
' write each change both to those variables and to the XML ini file, so later searches and later
' starts see it. Other buttons and menu items set a pub flag that tells a separate form which mode
' to run in, then show that form.
Imports MichyPrima.ManilaDotNetSDK

Public Class Main


    ''' <summary>
    ''' Set by openthedbconn during load; False there stops the form before any search is possible.
    ''' </summary>
    Private Conncheck As Boolean
    ''' <summary>
    ''' Shared by the load handler and the language switch handler as the error output of getConfig
    ''' and getLabelLangua.
    ''' </summary>
    Dim priErrorFlg As Boolean = False
    Dim priErrorMsg As String



    ''' <summary>
    ''' Order matters: configuration and label texts must be loaded before setLanguaToLabel copies
    ''' them onto the controls, and the search stays disabled unless both configuration and the
    ''' database connection succeed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.Header.Text = "Frontlator"


            ' The flag is checked only once, after all configuration steps, so a failure in any of
            ' them leads to the same error path below.
            getConfig("*", priErrorFlg, priErrorMsg)

            getLabelLangua(pubUIDefLangua, priErrorFlg, priErrorMsg)

            setLanguaToLabel()


            ' Disables the translation direction buttons whose language code is not in the
            ' configured list.
            hiddeFunction(pubavailableLangua)


            If priErrorFlg Then
                ManilaMessageBoxHelper.MessageBoxShow(pubException, priErrorMsg, pubOk)
                ' "*" contains neither "de" nor "en", so hiddeFunction disables both translation
                ' direction buttons.
                hiddeFunction("*")
                Me.txtSearchstr.BackColor = Color.Red
                Me.btnSearch.Enabled = False
                Exit Sub
            End If


            'Verbindung zur Datenbank herstellen
            pubfrontLib.openthedbconn("LoadForm", Conncheck, pubErrorMsg)

            If Conncheck = False Then
                ' Chr(13) & Chr(10) puts the driver message on its own line under the generic
                ' database error text.
                ManilaMessageBoxHelper.MessageBoxShow(pubException, pubDBErr & Chr(13) & Chr(10) & "(" & pubErrorMsg & ")", pubOk)
                hiddeFunction("*")
                Me.btnSearch.Enabled = False
                Me.txtSearchstr.BackColor = Color.Red
                Exit Sub
            End If


            Me.txtSearchstr.Focus()
            ' Only a placeholder; GetData rebuilds pubColumn with TOP and the column order before
            ' each query.
            pubColumn = pubDefLangua

            ' Syncs the settings menu check marks with the values just read from the
            ' configuration.
            checkdefUI(pubUIDefLangua)
            checkRecordcnt(pubRecordcount)
            checkAllowedLike(pubAllowedLike)

        Catch ex As Exception

            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' One handler serves four menu items. Edit and details both open the Edit form and differ only
    ''' by which pub flag is set before Show, so the flag must be set first.
    ''' </summary>
    Private Sub miDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDetails.Click, miDelete.Click, miEdit.Click, miAdd.Click

        If sender Is miEdit Then
            Dim newForm As New Edit

            pubEditFunction = True
            newForm.Show()
        ElseIf sender Is miDelete Then
            Dim newForm As New Delete
            pubDelFunction = True
            newForm.Show()
        ElseIf sender Is miAdd Then
            Dim newForm As New Add
            pubAddFunction = True
            newForm.Show()
        ElseIf sender Is miDetails Then
            Dim newForm As New Edit
            pubDetailFunction = True
            newForm.Show()
        End If


    End Sub

    ''' <summary>
    ''' The connection opened in Form1_Load is closed before the form closes.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        pubfrontLib.closethedbconn("ExitForm")

        Me.Close()

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click

        Dim version As String
        Dim MsgText As String

        MsgText = "(c)" & Now.ToString("yyyy") & " examplesoft" & Chr(13) & Chr(10) & "visit www.examplesoft.example" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "(ManilaDotNetSDK by MichyPrima)"


        version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major.ToString & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor.ToString & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build.ToString


        ManilaMessageBoxHelper.MessageBoxShow("Frontlator v" & version, MsgText, pubOk)

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        GetData()

    End Sub


    ''' <summary>
    ''' Clears the result list and rebuilds it. One query fetches contains-matches, capped at
    ''' pubRecordcount rows. Exact matches are filtered from those rows in memory. When there is
    ''' none and partial matches are allowed, a prefix filter is tried first and then a contains
    ''' filter. Each stage fills pubTmpds and is turned into panels.
    ''' </summary>
    Sub GetData()

        KListControl.Clear()
        pubSip.Hide()

        Dim zaehler As Integer = 0
        Dim translations As String = ""
        Dim sortColumn As String = "de"
        Dim id As Integer = 0
        Dim fieldIdstr As String
        Dim strSource() As String
        Dim strTarget() As String
        Dim partIndex As Integer = 0

        ' An invalid search string leaves the list empty and touches neither the database nor the
        ' SIP.
        If Functions.checksearchstr(Me.txtSearchstr.Text) = False Then Exit Sub

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Doubling apostrophes keeps the text inside the quoted literal of both the SQL LIKE
            ' clause and the DataTable.Select filters.
            Dim searchText As String = Me.txtSearchstr.Text.Replace("'", "''")

            pubWhere = "(" & pubDefLangua & " = '" & searchText & "')"
            publikewhere = "(" & pubDefLangua & " LIKE '%" & searchText & "%')"

            sortColumn = pubDefLangua

            ' Column order is source, target, id, so Item(0), Item(1) and Item(2) below mean the
            ' same thing for either direction.
            If pubDefLangua = "de" Then
                pubColumn = "TOP (" & pubRecordcount & ") de,en,id"
            ElseIf pubDefLangua = "en" Then
                pubColumn = "TOP (" & pubRecordcount & ") en,de,id"
            End If

            pubTable = getTablename(Me.txtSearchstr.Text, pubDefLangua)

            ' Only the contains match (LIKE '%text%') is sent to the database, capped at TOP
            ' pubRecordcount rows, shortest first: no row that contains the text is shorter than
            ' an exact match, so exact matches are among the rows. They are then filtered from
            ' those rows in memory.
            pubMainDS = pubfrontLib.getdatarows(pubTable, pubColumn, publikewhere & " ORDER BY LEN(" & pubDefLangua & ")", pubErrorMsg, pubErrorFlg)
            ' Clone copies only the table schema, so pubTmpds starts empty and receives just the
            ' rows picked by each in-memory filter.
            pubTmpds = pubMainDS.Clone


            Dim row As DataRow
            Dim i2 As Integer


            ' Exact matches are sorted by the source column, e.g. search "Haus" keeps only rows
            ' whose de value is exactly "Haus".
            For Each row In pubMainDS.Tables(0).Select(pubWhere, sortColumn)
                pubTmpds.Tables(0).ImportRow(row)
            Next

            'Suchbegriff ausgeben
            Functions.addPannel(id, "", "", "", KListControl, 0, True, True)


            If Not pubErrorFlg Then


                If pubTmpds.Tables(0).Rows.Count > 0 Then

                    id += 1
                    Functions.addSeparator(id, pubResult, KListControl)

                    For i2 = 0 To pubTmpds.Tables(0).Rows.Count - 1
                        ' All exact matches are merged into one panel: each row's target text,
                        ' trimmed, on its own line, e.g. "house" CRLF "home".
                        translations = translations & pubTmpds.Tables(0).Rows(i2).Item(1).ToString.Trim & Chr(13) & Chr(10)
                    Next
                    ' The id shown with the merged panel comes from the first exact match only.
                    fieldIdstr = CType(pubTmpds.Tables(0).Rows(0).Item(2), String)



                    id += 1
                    Functions.addPannel(id, Me.txtSearchstr.Text, translations, fieldIdstr, KListControl, 0, True, True)

                Else

                    ' With partial matching switched off, a search without an exact match goes
                    ' straight to the not-found panel.
                    If pubAllowedLike = False Then GoTo nothingFound

                    ' Drops the leading % so the first fallback is a prefix match: "(de LIKE
                    ' '%Haus%')" becomes "(de LIKE 'Haus%')".
                    publikewhere = publikewhere.Replace("LIKE '%", "LIKE '")

' Jump target for the second fallback pass. pubTmpds is still empty here because both the exact
' stage and a failed prefix stage imported nothing.
searchlike:

                    For Each row In pubMainDS.Tables(0).Select(publikewhere, sortColumn)
                        pubTmpds.Tables(0).ImportRow(row)
                    Next

                    If pubErrorFlg Then
                        ManilaMessageBoxHelper.MessageBoxShow(pubException, pubErrorMsg, pubOk)
                    Else


                        If pubTmpds.Tables(0).Rows.Count > 0 Then

                            id += 1
                            Functions.addSeparator(id, pubResult, KListControl)

                            For i2 = 0 To pubTmpds.Tables(0).Rows.Count - 1


                                fieldIdstr = CType(pubTmpds.Tables(0).Rows(i2).Item(2), String)


                                'prüfen, ob trennzeichen vorhanden ist
                                If pubTmpds.Tables(0).Rows(i2).Item(0).ToString.IndexOf("|") >= 0 Then

                                    partIndex = 0

                                    ' A source entry holding several terms separated by "|" is
                                    ' split into one panel per term, paired by position with the
                                    ' target parts.
                                    strSource = pubTmpds.Tables(0).Rows(i2).Item(0).ToString.Trim.Split("|"c)
                                    strTarget = pubTmpds.Tables(0).Rows(i2).Item(1).ToString.Trim.Split("|"c)

                                    ' Pairs are only produced when both sides have the same number
                                    ' of parts; otherwise the row falls through and is shown
                                    ' whole.
                                    If strSource.Length = strTarget.Length Then


                                        For Each item As String In strSource

                                            id += 1

                                            Functions.addPannel(id, item.Trim, strTarget(partIndex).Trim, fieldIdstr, KListControl, 0, True, True)

                                            partIndex += 1
                                        Next

                                        ' Skips the whole-row panel below because this row has
                                        ' already been shown as its parts.
                                        Continue For
                                    End If

                                End If


                                id += 1

                                Functions.addPannel(id, pubTmpds.Tables(0).Rows(i2).Item(0).ToString.Trim, pubTmpds.Tables(0).Rows(i2).Item(1).ToString.Trim, fieldIdstr, KListControl, 0, True, True)

                            Next

                        Else

                            ' zaehler limits the fallback to one retry: after the prefix pass
                            ' finds nothing, the filter is widened back to "LIKE '%Haus%'" and the
                            ' rows are searched again.
                            If zaehler = 0 Then
                                zaehler = 1

                                publikewhere = publikewhere.Replace("LIKE '", "LIKE '%")

                                GoTo searchlike

                            End If

' Reached after a failed contains retry or directly when partial matching is off; shows the
' not-found text next to the search string.
nothingFound:
                            'keine einträge

                            id += 1
                            Functions.addSeparator(id, pubResult, KListControl)


                            id += 1
                            Functions.addPannel(id, pubnotFound, Me.txtSearchstr.Text, "", KListControl, 0, True, True)


                        End If

                    End If
                End If


            Else
                ManilaMessageBoxHelper.MessageBoxShow(pubException, pubErrorMsg, pubOk)
            End If

        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)

        Finally

            Cursor.Current = Cursors.Default

            ' Both data sets are released after every search, including failed ones, so no result
            ' data outlives a search.
            pubfrontLib.CleanupDataSet(pubMainDS)
            pubfrontLib.CleanupDataSet(pubTmpds)

        End Try

    End Sub

    ''' <summary>
    ''' One handler for both direction buttons and the btnLangua toggle. btnLangua shows the current
    ''' source language, so clicking it while it reads "EN" switches to German as source, and
    ''' clicking it while it reads "DE" switches back.
    ''' </summary>
    Private Sub btnTransToEng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransToGer.Click, btnTransToEng.Click, btnLangua.Click

        'check ob deutsch aktiviert
        If sender Is Me.btnTransToEng OrElse (sender Is Me.btnLangua AndAlso btnLangua.Text = "EN") Then

            'translate from DE to EN
            Me.btnTransToEng.Checked = True

            Me.btnTransToGer.Checked = False
            Me.btnLangua.Text = "DE"

            ' Source language is taken from the toggle's new text, e.g. "DE" gives "de", which
            ' GetData uses as the search column.
            pubDefLangua = Me.btnLangua.Text.ToLower

            getConfig(pubDefLangua, priErrorFlg, priErrorMsg)
            hiddeFunction(pubavailableLangua)

            If priErrorFlg Then
                ManilaMessageBoxHelper.MessageBoxShow(pubException, priErrorMsg, pubOk)
                Me.btnTransToEng.Enabled = False
                Exit Sub
            End If

        ElseIf sender Is Me.btnTransToGer OrElse btnLangua.Text = "DE" Then

            'translate from EN to GE
            Me.btnTransToGer.Checked = True

            Me.btnTransToEng.Checked = False
            Me.btnLangua.Text = "EN"


            ' When sender is btnLangua, this branch is reached only if its text was "DE", which
            ' makes the toggle flip to English as source.
            pubDefLangua = Me.btnLangua.Text.ToLower

            getConfig(pubDefLangua, priErrorFlg, priErrorMsg)
            hiddeFunction(pubavailableLangua)


            If priErrorFlg Then
                ManilaMessageBoxHelper.MessageBoxShow(pubException, priErrorMsg, pubOk)
                Me.btnTransToGer.Enabled = False
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the on-screen keyboard whenever the search box is touched or focused; GetData hides it
    ''' again.
    ''' </summary>
    Private Sub txtSearchstr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchstr.Click, txtSearchstr.DoubleClick, txtSearchstr.MouseDown, txtSearchstr.GotFocus
        pubSip.Show()
    End Sub

    ''' <summary>
    ''' Checks for the codes as substrings of the list, e.g. "de,en" keeps both direction buttons
    ''' and "*" disables both. Nothing is treated as "de". Buttons are only disabled here, never
    ''' re-enabled, and import is always disabled.
    ''' </summary>
    Public Sub hiddeFunction(ByVal LanguageArray As String)

        If LanguageArray Is Nothing Then LanguageArray = "de"

        If LanguageArray.IndexOf("de") < 0 Then Me.btnTransToEng.Enabled = False
        If LanguageArray.IndexOf("en") < 0 Then Me.btnTransToGer.Enabled = False


        Me.btnImport.Enabled = False

    End Sub

    Private Sub btnLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLog.Click
        Dim newForm As New ChangeLog
        newForm.Show()
    End Sub

    Private Sub btnadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnadd.Click
        Dim newForm As New Add
        pubAddFunction = True
        newForm.Show()
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        Dim newForm As New settings
        pubSettingFunction = True
        newForm.Show()
    End Sub


    ''' <summary>
    ''' Writes the chosen UI language to the ini file's defUILangua value, then closes the form.
    ''' Label texts are only applied in Form1_Load, so the new language takes effect after a
    ''' restart.
    ''' </summary>
    Private Sub btnChangeEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDE.Click, btnChangeEN.Click

        Try
            doc.Load(pubfrontLib.App_Path() & "\" & pubIniFileName)

            xn = doc.SelectSingleNode("configuration/defUILangua")


            ' When the node is missing, nothing is saved, but the check marks, message and close
            ' still run.
            If Not xn Is Nothing Then
                If sender Is btnChangeDE Then
                    xn.Attributes("value").InnerXml = "de"
                    pubUIDefLangua = "de"
                ElseIf sender Is btnChangeEN Then
                    xn.Attributes("value").InnerXml = "en"
                    pubUIDefLangua = "en"
                End If
                doc.Save(pubfrontLib.App_Path() & "\" & pubIniFileName)


            End If

            checkdefUI(pubUIDefLangua)

            ManilaMessageBoxHelper.MessageBoxShow("Frontlator", pubRestartApps, pubOk)
            Me.Close()

        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        End Try

    End Sub

    ''' <summary>
    ''' The new row cap is saved and also used right away, because GetData builds TOP
    ''' (pubRecordcount) for every query.
    ''' </summary>
    Private Sub btnRecordCnt_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordCnt_1.Click, btnRecordCnt_5.Click, btnRecordCnt_10.Click, btnRecordCnt_20.Click

        Try
            doc.Load(pubfrontLib.App_Path() & "\" & pubIniFileName)

            xn = doc.SelectSingleNode("configuration/Recordcnt")

            If Not xn Is Nothing Then
                If sender Is btnRecordCnt_1 Then
                    xn.Attributes("value").InnerXml = "1"
                    pubRecordcount = 1
                ElseIf sender Is btnRecordCnt_5 Then
                    xn.Attributes("value").InnerXml = "5"
                    pubRecordcount = 5
                ElseIf sender Is btnRecordCnt_10 Then
                    xn.Attributes("value").InnerXml = "10"
                    pubRecordcount = 10
                ElseIf sender Is btnRecordCnt_20 Then
                    xn.Attributes("value").InnerXml = "20"
                    pubRecordcount = 20
                End If
                doc.Save(pubfrontLib.App_Path() & "\" & pubIniFileName)
            End If

            checkRecordcnt(pubRecordcount)

            ManilaMessageBoxHelper.MessageBoxShow("Frontlator", pubChangeSuccess, pubOk)

        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the prefix/contains fallback in GetData on or off and saves the choice to the ini
    ''' file.
    ''' </summary>
    Private Sub btnLikeYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLikeNo.Click, btnLikeYes.Click

        Try
            doc.Load(pubfrontLib.App_Path() & "\" & pubIniFileName)

            xn = doc.SelectSingleNode("configuration/like")

            If Not xn Is Nothing Then
                If sender Is btnLikeYes Then
                    pubAllowedLike = True
                    xn.Attributes("value").InnerXml = "True"
                ElseIf sender Is btnLikeNo Then
                    pubAllowedLike = False
                    xn.Attributes("value").InnerXml = "False"
                End If
                doc.Save(pubfrontLib.App_Path() & "\" & pubIniFileName)
            End If

            checkAllowedLike(pubAllowedLike)

            ManilaMessageBoxHelper.MessageBoxShow("Frontlator", pubChangeSuccess, pubOk)

        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Behaves like a radio group: all four marks are cleared, then only the matching one is set; a
    ''' value other than 1, 5, 10 or 20 leaves none checked.
    ''' </summary>
    Private Sub checkRecordcnt(ByVal Records As Integer)


        Me.btnRecordCnt_1.Checked = False
        Me.btnRecordCnt_5.Checked = False
        Me.btnRecordCnt_10.Checked = False
        Me.btnRecordCnt_20.Checked = False


        Select Case Records
            Case 1
                Me.btnRecordCnt_1.Checked = True
            Case 5
                Me.btnRecordCnt_5.Checked = True
            Case 10
                Me.btnRecordCnt_10.Checked = True
            Case 20
                Me.btnRecordCnt_20.Checked = True
        End Select

    End Sub

    Private Sub checkdefUI(ByVal UILanga As String)

        Me.btnChangeDE.Checked = False
        Me.btnChangeEN.Checked = False

        ' Case-insensitive, so "de" and "DE" both check the German item; any other code leaves
        ' both unchecked.
        Select Case UILanga.ToUpper
            Case "DE"
                Me.btnChangeDE.Checked = True
            Case "EN"
                Me.btnChangeEN.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Exactly one of the two items ends up checked.
    ''' </summary>
    Private Sub checkAllowedLike(ByVal Allowed As Boolean)

        Me.btnLikeYes.Checked = False
        Me.btnLikeNo.Checked = False


        If Allowed = False Then
            Me.btnLikeNo.Checked = True
        ElseIf Allowed = True Then
            Me.btnLikeYes.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the localized texts loaded by getLabelLangua onto the controls, so it must run after
    ''' that call.
    ''' </summary>
    Public Sub setLanguaToLabel()

        btnExit.Text = pubbtnExit
        btnMainmenu.Text = pubbtnMainmenu
        btnAbout.Text = pubbtnAbout
        btnLog.Text = pubbtnLog
        btnadd.Text = pubbtnadd
        btnImport.Text = pubbtnImport
        btnTransToGer.Text = pubbtnTransToGer
        btnTransToEng.Text = pubbtnTransToEng
        btnSearch.Text = pubbtnSearch
        btnInputChange.Text = pubbtnInputChange
        btnSettings.Text = pubbtnSettings
        btnRecordCnt.Text = pubbtnRecordCnt
        btnChangeLangua.Text = pubbtnChangeLangua
        btnLike.Text = pubbtnLike

        btnLikeYes.Text = pubYes
        btnLikeNo.Text = pubNo
        btnChangeDE.Text = pubGerman
        btnChangeEN.Text = pubEnglish

        miEdit.Text = pubmiEdit
        miDelete.Text = pubmiDelete
        miAdd.Text = pubmiAdd

    End Sub

End Class
