' Form for entering a German term and its English counterpart and saving them as a new record. On
' load it clears the list, adds a separator for each language and empties both text boxes. Save
' checks both texts, asks for confirmation and refuses the pair if either term already exists in
' its language's table. It then inserts the same (de, en) row into both tables. The shared
' pubErrorMsg and pubErrorFlg carry failures from each data call to the next check.
Imports MichyPrima.ManilaDotNetSDK

Partial Public Class Add
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0
        Me.Header.Text = "Frontlator"
        btnSave.Text = myVars.pubbtnSave
        btnBack.Text = myVars.pubbtnBack
        KListControl.Clear()
        addSeparator(i, pubGerman, KListControl)
        txtDEstr.Text = ""
        txtDEstr.Focus()
        addSeparator(i + 4, pubEnglish, KListControl)
        txtENstr.Text = ""
    End Sub
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        KListControl.Clear()
        Me.Dispose()
        Me.Close()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Each text must pass checksearchstr. Focus goes to the first box that fails, so the user
        ' can correct it before anything is asked or queried.
        If Not checksearchstr(txtDEstr.Text) Then
            txtDEstr.Focus()
            Exit Sub
        End If
        If Not checksearchstr(txtENstr.Text) Then
            txtENstr.Focus()
            Exit Sub
        End If
        If ManilaMessageBoxHelper.MessageBoxShow(pubConfirm, pubAddRecord, pubYes, pubNo) = ManilaMessageBoxHelper.Result.No Then Exit Sub
        Try
            Dim tablede As String = getTablename(txtDEstr.Text, "de")
            Dim tableen As String = getTablename(txtENstr.Text, "en")
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Single quotes are doubled so that a term such as "don't" stays a literal inside the
            ' quoted SQL value. Any match in the German table stops the save and tells the user to
            ' update instead.
            If pubfrontLib.getdatacount(tablede, "*", "de='" & txtDEstr.Text.Replace("'", "''") & "'", pubErrorMsg, pubErrorFlg) > 0 Then
                ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, myVars.pubExist + "(" + pubGerman + ")," & myVars.pubUseUpdate, myVars.pubOk)
                Exit Sub
            End If
            If pubfrontLib.getdatacount(tableen, "*", "en='" & txtENstr.Text.Replace("'", "''") & "'", pubErrorMsg, pubErrorFlg) > 0 Then
                ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, myVars.pubExist + "(" + pubEnglish + ")," & myVars.pubUseUpdate, myVars.pubOk)
                Exit Sub
            End If
            ' The flag may have been set by either count query. In that case nothing is inserted
            ' and the stored message is shown.
            If Not pubErrorFlg Then
                ' The row goes into the German table first. If this insert fails, nothing has been
                ' written yet, so the method can simply exit.
                pubfrontLib.insdatarow(tablede & "(de, en)", "'" & txtDEstr.Text.Replace("'", "''") & "','" & txtENstr.Text.Replace("'", "''") & "'", pubErrorMsg, pubErrorFlg)
                If pubErrorFlg Then
                    ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, pubErrorMsg, myVars.pubOk)
                    Exit Sub
                End If
                pubfrontLib.insdatarow(tableen & "(de, en)", "'" & txtDEstr.Text.Replace("'", "''") & "','" & txtENstr.Text.Replace("'", "''") & "'", pubErrorMsg, pubErrorFlg)
                If pubErrorFlg Then
                    ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, pubErrorMsg, myVars.pubOk)
                    ' If the English insert fails, the German row just added is deleted by
                    ' matching both columns, so neither table is left with a half-saved pair.
                    pubfrontLib.deldatarow(tablede, "de='" & txtDEstr.Text.Replace("'", "''") & "' AND en='" & txtENstr.Text.Replace("'", "''") & "'", pubErrorMsg, pubErrorFlg)
                    Exit Sub
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default
                ManilaMessageBoxHelper.MessageBoxShow("Frontlator", myVars.pubAddSuccess, myVars.pubOk)
                ' Main's data is reloaded so that the new pair appears once this form closes.
                Main.GetData()
                Me.Dispose()
                Me.Close()
            Else
                ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, pubErrorMsg, myVars.pubOk)
                Exit Sub
            End If
        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(myVars.pubException, ex.Message, myVars.pubOk)
        Finally
            ' This runs on every exit from the Try block, including the early Exit Subs for
            ' duplicates and errors, so the wait cursor is always restored.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
