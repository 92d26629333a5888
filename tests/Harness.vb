Imports Mono.Data.Sqlite
Imports System.Reflection
Imports System.Xml
Imports MichyPrima.ManilaDotNetSDK

''' <summary>
''' Starts the program as Sub Main does, from the shipped Config.xml and Langua.xml and a fresh
''' database made from the shipped schema, and answers its message boxes by pressing their buttons.
''' </summary>
Module Harness
  Public ReadOnly AppFolder As String = pubfrontLib.App_Path()
  ''' <summary>Title and text of each message box shown since the last Reset.</summary>
  Public ReadOnly Shown As New List(Of String)
  ''' <summary>Which button (0 = first) each coming message box gets; the first when none is queued.</summary>
  Public ReadOnly Answers As New Queue(Of Integer)
  Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

  Public Sub Reset()
    pubfrontLib.closethedbconn("")
    GetType(myVars).TypeInitializer.Invoke(Nothing, Nothing)
    GetType(frontLib.myVars).TypeInitializer.Invoke(Nothing, Nothing)
    For Each name In {"Config.xml", "Langua.xml"}
      File.Copy(Path.Combine(AppFolder, "shipped", name), Path.Combine(AppFolder, name), True)
    Next
    File.WriteAllBytes(Path.Combine(AppFolder, "frontdb.sdf"), New Byte() {})
    Sql(File.ReadAllText(Path.Combine(AppFolder, "shipped", "frontdb.sql")))
    Shown.Clear()
    Answers.Clear()
  End Sub

  ''' <summary>Runs SQL on the database file, with values as parameters @p0, @p1 ...</summary>
  Public Function Sql(ByVal text As String, ParamArray values() As Object) As DataTable
    Using connection As New SqliteConnection("Data Source=" & Path.Combine(AppFolder, "frontdb.sdf")), command As New SqliteCommand(text, connection)
      connection.Open()
      For i = 0 To values.Length - 1
        command.Parameters.AddWithValue("@p" & i, values(i))
      Next
      Dim table As New DataTable
      table.Load(command.ExecuteReader())
      Return table
    End Using
  End Function

  ''' <summary>Stores a pair in the table of its first letter and the given search language.</summary>
  Public Sub Store(ByVal de As String, ByVal en As String, Optional ByVal langua As String = "de")
    Dim word As String = If(langua = "de", de, en)
    Sql("INSERT INTO [" & word.Substring(0, 1).ToLower() & "_" & langua & "] (de, en) VALUES (@p0, @p1)", de, en)
  End Sub

  Public Function Count(ByVal table As String) As Long
    Return Sql("SELECT COUNT(*) FROM [" & table & "]").Rows(0)(0)
  End Function

  Public Sub SetConfig(ByVal name As String, ByVal value As String)
    Dim doc As New XmlDocument
    doc.Load(Path.Combine(AppFolder, "Config.xml"))
    doc.SelectSingleNode("configuration/" & name).Attributes("value").Value = value
    doc.Save(Path.Combine(AppFolder, "Config.xml"))
  End Sub

  Public Function ConfigValue(ByVal name As String) As String
    Dim doc As New XmlDocument
    doc.Load(Path.Combine(AppFolder, "Config.xml"))
    Return doc.SelectSingleNode("configuration/" & name).Attributes("value").Value
  End Function

  Public ReadOnly Property MainForm As Main
    Get
      Return frontlator.My.MyProject.Forms.Main
    End Get
  End Property

  Private Function MessageBox() As Form
    Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType() Is GetType(Form) AndAlso f.Visible)
  End Function

  ''' <summary>
  ''' Runs action while a timer answers each message box and closes an open context menu, noting
  ''' both in Shown.
  ''' </summary>
  Public Sub WithAnswers(ByVal action As Action)
    Using answerer As New Timer With {.Interval = 30}
      AddHandler answerer.Tick,
        Sub()
          Dim tracker = GetType(Menu).GetField("tracker", Hidden).GetValue(MainForm.cmMain)
          If tracker IsNot Nothing AndAlso tracker.GetType().GetField("active", Hidden).GetValue(tracker) Then
            Shown.Add("context menu")
            tracker.GetType().GetMethod("Deactivate", Hidden).Invoke(tracker, Nothing)
          End If
          Dim dialog = MessageBox()
          If dialog Is Nothing Then Exit Sub
          Shown.Add(dialog.Text & ": " & dialog.Controls.OfType(Of Label)().First().Text)
          dialog.Controls.OfType(Of Button)().ElementAt(If(Answers.Count > 0, Answers.Dequeue(), 0)).PerformClick()
        End Sub
      answerer.Start()
      action()
    End Using
  End Sub

  ''' <summary>
  ''' Runs Sub Main and, once the main window shows, body; then closes what is left open, and gives
  ''' up after 30 seconds without a main window. Body runs
  ''' from a timer of its own, as a timer's tick does not run again inside itself. A failure in body
  ''' is thrown after the program has ended.
  ''' </summary>
  Public Sub RunApp(ByVal body As Action(Of Main))
    Dim failure As Exception = Nothing
    Dim clock = Diagnostics.Stopwatch.StartNew()
    Using starter As New Timer With {.Interval = 30}
      AddHandler starter.Tick,
        Sub()
          If clock.Elapsed.TotalSeconds > 30 Then
            failure = New TimeoutException("The main window did not show.")
          ElseIf Not MainForm.Visible OrElse MessageBox() IsNot Nothing Then
            Exit Sub
          Else
            Try
              body(MainForm)
            Catch ex As Exception
              failure = ex
            End Try
          End If
          starter.Stop()
          For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
          Next
        End Sub
      starter.Start()
      WithAnswers(AddressOf Functions.Main)
    End Using
    frontlator.My.MyProject.Forms.Main = Nothing
    If failure IsNot Nothing Then Throw failure
  End Sub

  Public Function OpenForm(Of T As Form)() As T
    Return Application.OpenForms.OfType(Of T)().Single()
  End Function

  ''' <summary>Taps a list at height y, as a finger would: down, then up at the same point.</summary>
  Public Sub Tap(ByVal list As KListControl, ByVal y As Integer)
    Dim args As New MouseEventArgs(MouseButtons.Left, 1, 20, y, 0)
    For Each name In {"OnMouseDown", "OnMouseUp"}
      GetType(Control).GetMethod(name, Hidden).Invoke(list, {args})
    Next
  End Sub

  ''' <summary>What a list shows, top to bottom: a heading as [text], a row as main = secondary text.</summary>
  Public Function Rows(ByVal list As KListControl) As String()
    Dim items As List(Of ManilaPanelItem) = GetType(KListControl).GetField("items", Hidden).GetValue(list)
    Return items.OrderBy(Function(i) i.YIndex).Select(Function(i) If(TypeOf i Is ManilaPanelSeparatorItem, "[" & CType(i, ManilaPanelSeparatorItem).Text & "]", i.MainText & " = " & i.SecondaryText.Trim())).ToArray()
  End Function

  ''' <summary>Types text into the search box, presses search and returns the rows below the empty top row.</summary>
  Public Function Search(ByVal main As Main, ByVal text As String) As String()
    main.txtSearchstr.Text = text
    main.btnSearch.PerformClick()
    Return Rows(main.KListControl).Skip(1).ToArray()
  End Function
End Module
