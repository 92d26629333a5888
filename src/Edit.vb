Imports MichyPrima.ManilaDotNetSDK
''' <summary>
''' Shows the selected entry and rewrites its translation in the language other than the default
''' one.
''' </summary>
Public Class Edit


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'declare Vars and constants
        Dim count As Integer = 0
        Dim nr As Integer

        Header.Text = "Frontlator"
        btnSave.Text = pubbtnSave
        btnBack.Text = pubbtnBack
        'display the selected record
        KListControl.Clear()

        addSeparator(count, pubOldTrans, KListControl)
        nr = count + 1

        addPannel(nr, pubMEditstr, pubSEditstr, pubFieldIDstr, KListControl, 0, False, True)
        addSeparator((count + 4), pubNewTrans, KListControl)

        ' Prefilled with the current translation, which saving later looks for in the stored
        ' value.
        txtEditstr.Text = pubSEditstr

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        KListControl.Clear()
        Me.Dispose()

        'close the form and release all reasources
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The column written is the one other than pubDefLangua: en when it is de, otherwise de.
        Dim altlang As String = "de"
        'save the translation
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Invalid input keeps the form open; Finally still resets the cursor.
            If checksearchstr(txtEditstr.Text) = False Then
                txtEditstr.Focus()
                Exit Sub
            End If

            'assign the other language if selected language is german
            If pubDefLangua = "de" Then
                altlang = "en"
            End If

            'get the old data
            pubTable = getTablename(pubMEditstr, pubDefLangua)

            'retrieve the other language record
            pubEditds = pubfrontLib.getdatarows(pubTable, altlang, "id='" & Replace(pubFieldIDstr, "'", "''") & "'", pubErrorMsg, pubErrorFlg)
            ' Inside, the new text replaces every occurrence of the old trimmed translation, e.g.
            ' Haus, Heim with Haus changed to Gebäude gives Gebäude, Heim; without a match the
            ' value is written back unchanged.
            If pubErrorFlg = False Then
                'check if the other language Fild was found
                If pubEditds.Tables(0).Rows.Count > 0 Then
                    'replace the translation string in the other language
                    Dim otherRec As String = pubEditds.Tables(0).Rows(0).Item(0).ToString.Trim.Replace(pubSEditstr.Trim, txtEditstr.Text)
                    'get the current language Tablename again
                    pubTable = getTablename(pubMEditstr, pubDefLangua)
                    'update the other language with the edited translation
                    pubfrontLib.upddatarows(pubTable, altlang & "='" & otherRec.Trim.Replace("'", "''") & "'", "id='" & Replace(pubFieldIDstr, "'", "''") & "'", pubErrorMsg, pubErrorFlg)
                    If pubErrorFlg Then
                        'display error-message
                        ManilaMessageBoxHelper.MessageBoxShow(pubException, pubErrorMsg, pubOk)
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.Default
                        ManilaMessageBoxHelper.MessageBoxShow("Frontlator", pubChangeSuccess, pubOk)
                        Main.GetData()
                        Me.Dispose()

                        'close the form and release all reasources
                        Me.Close()
                    End If

                Else
                    ' No row for this id: nothing is written and the form stays open.
                    ManilaMessageBoxHelper.MessageBoxShow(pubException, pubnotFound, pubOk)
                End If

            Else
                'display error-message
                ManilaMessageBoxHelper.MessageBoxShow(pubException, pubErrorMsg, pubOk)
            End If

        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        Finally
            Cursor.Current = Cursors.Default
            pubfrontLib.CleanupDataSet(pubEditds)
        End Try
    End Sub
End Class
