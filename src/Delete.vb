' Shows one selected record and deletes it after a yes/no confirmation, using the shared
' pubFieldIDstr as the row id in the table chosen by getTablename. The load handler builds the
' list display from shared pub* values set before the form opens. On success, the delete handler
' refreshes Main through GetData and closes the form; on failure it shows the library's error
' message and keeps the form open.
Imports MichyPrima.ManilaDotNetSDK
Public Class Delete


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'declare Vars and constants
        Dim count As Integer = 0
        Dim nr As Integer

        Header.Text = "Frontlator"
        btnDelete.Text = pubbtnDelete
        btnBack.Text = pubbtnBack
        'display the selected record
        KListControl.Clear()

        addSeparator(count, pubDelRecord, KListControl)
        nr = count + 1

        addPannel(nr, pubMEditstr, pubSEditstr, pubFieldIDstr, KListControl, 0, False, True)
        addSeparator((count + 4), "", KListControl)
    End Sub

   
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        KListControl.Clear()
        Me.Dispose()

        'close the form and release all reasources
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' Answering No leaves before the wait cursor is set, so nothing is deleted.
            If ManilaMessageBoxHelper.MessageBoxShow(pubConfirm, pubDelSelected, pubYes, pubNo) = ManilaMessageBoxHelper.Result.No Then
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor
            pubTable = getTablename(pubMEditstr, pubDefLangua)
            ' Single quotes in the id are doubled so the filter stays one quoted literal; for
            ' example, id a'b becomes id='a''b'.
            pubfrontLib.deldatarow(pubTable, "id='" & Replace(pubFieldIDstr, "'", "''") & "'", pubErrorMsg, pubErrorFlg)
            If pubErrorFlg = False Then
                Cursor.Current = Cursors.Default
                ManilaMessageBoxHelper.MessageBoxShow("Frontlator", pubChangeSuccess, pubOk)
                Main.GetData()
                Me.Dispose()

                'close the form and release all reasources
                Me.Close()
            Else
                'display error-message
                ManilaMessageBoxHelper.MessageBoxShow(pubException, pubErrorMsg, pubOk)
            End If
        Catch ex As Exception
            ManilaMessageBoxHelper.MessageBoxShow(pubException, ex.Message, pubOk)
        Finally
            ' Finally also runs on the early Exit Sub, so the shared data set is cleaned up and
            ' the cursor reset even when the user cancels.
            pubfrontLib.CleanupDataSet(pubEditds)
            Cursor.Current = Cursors.Default

        End Try
    End Sub
End Class
