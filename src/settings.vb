''' <summary>
''' Builds a settings screen and defines a list item that opens a context menu. On load, the form
''' takes its button captions from myVars, clears KListControl and adds one separator headed
''' "Interface Sprache"; Back clears the list and closes the form. When a myMichiClass item is
''' released, it copies its MainText, SecondaryText and FieldID into myVars and then shows
''' Main.cmMain over Main.KListControl at the release point.
''' </summary>
Public Class settings

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0


        Header.Text = "Frontlator"
        btnSave.Text = myVars.pubbtnSave
        btnBack.Text = myVars.pubbtnBack

        KListControl.Clear()

        Call Functions.addSeparator(i, "Interface Sprache", KListControl)

    End Sub


    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        KListControl.Clear()
        Me.Dispose()
        Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

    End Sub

End Class

    Public Class myMichiClass
        Inherits MichyPrima.ManilaDotNetSDK.ManilaPanelItem

        Public pubShowContex As Boolean

        ''' <summary>
        ''' Because this defaults to True, every new item opens the menu on mouse up unless it is
        ''' set to False.
        ''' </summary>
        Public Sub New()
            pubShowContex = True
        End Sub

        Sub fillContexMenu()
            Try
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                ' The sleep keeps the wait cursor visible for at least half a second before the
                ' copy.
                System.Threading.Thread.Sleep(500)

                myVars.pubMEditstr = MainText
                myVars.pubSEditstr = SecondaryText
                myVars.pubFieldIDstr = FieldID

            Catch ex As Exception
            Finally
                ' Any error in the copy is swallowed, but the cursor is still restored.
                Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End Sub

        Public Overrides Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean)
            If pubShowContex = True Then
                Call fillContexMenu()
                ' The copy runs first, so myVars holds this item's values before the menu appears.
                Main.cmMain.Show(Main.KListControl, New Point(X, Y))
            End If
        End Sub

        Public Overrides Sub OnMouseDown(ByVal X As Integer, ByVal Y As Integer, ByRef DoScroll As Boolean)
            DoScroll = True
        End Sub

        Private _FieldID As String
        Public Property FieldID() As String
            Get
                Return _FieldID
            End Get
            Set(ByVal value As String)

                ' Only a changed value redraws, and only once the item has a parent.
                If _FieldID <> value Then
                    _FieldID = value
                    If Not (Parent Is Nothing) Then
                        Parent.Invalidate(Me)
                    End If
                End If
            End Set
        End Property

        ' Der Anzuzeigenden Text Bereitstellen im ListItem
        Public Overrides Sub Render(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal param1 As Boolean)

            Dim myFnt As Font

            Try
                myFnt = New Font("Tahoma", 9, FontStyle.Underline)
                Dim x As Single = 10
                Dim y As Single = bounds.Y
                g.DrawString(MainText, myFnt, Brushes.Black, x, y)
                myFnt.Dispose()

                myFnt = New Font("Tahoma", 8, FontStyle.Regular)

                x = 12
                ' The secondary line sits 30 pixels below the main line and is indented 2 pixels
                ' further.
                g.DrawString(SecondaryText, myFnt, Brushes.Black, x, y + 30)
                myFnt.Dispose()

                ' A gray line along the item's top edge separates it from the previous item.
                g.DrawLine(Pens.Gray, 0, bounds.Y, bounds.Width, bounds.Y)

            Catch ex As Exception

            End Try

        End Sub

    End Class
