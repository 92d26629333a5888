
''' <summary>One test for each job, through Sub Main, the forms and their buttons and menu items.</summary>
Public Class JobTests
  ''' <summary>
  ''' Every test starts from a fresh Reset; RunApp then launches the program through Sub Main.
  ''' </summary>
  Public Sub New()
    Reset()
  End Sub

  <Fact>
  Public Sub StartLoadsSettingsAndLabelsAndOpensTheDatabase()
    ' An English UI should label the buttons in English and check the 5-rows button. An empty
    ' Shown proves startup raised no message box.
    SetConfig("defUILangua", "en")
    SetConfig("Recordcnt", "5")
    RunApp(Sub(main)
             Assert.Equal({"Exit", "search", "Edit"}, {main.btnExit.Text, main.btnSearch.Text, main.miEdit.Text})
             Assert.True(main.btnRecordCnt_5.Checked)
             Assert.True(main.btnChangeEN.Checked)
             Assert.Equal(ConnectionState.Open, frontLib.pubSqlCon.State)
             Assert.Empty(Shown)
           End Sub)
  End Sub

  <Fact>
  Public Sub StartWithAShortDbnameShowsTheMessageAndDisablesSearch()
    ' With the one-letter name "x", the test expects a "database not found" box, search disabled
    ' and a red search box.
    SetConfig("dbname", "x")
    RunApp(Sub(main)
             Assert.Equal({"Fehler: database not found"}, Shown)
             Assert.False(main.btnSearch.Enabled)
             Assert.Equal(Color.Red, main.txtSearchstr.BackColor)
           End Sub)
  End Sub

  <Fact>
  Public Sub StartWithoutTheDatabaseFileShowsTheDatabaseError()
    ' The SqlCeConnection stub throws FileNotFoundException when the file is missing. The program
    ' must report that in the box that starts with the German open-failure text.
    File.Delete(Path.Combine(AppFolder, "frontdb.sdf"))
    RunApp(Sub(main)
             Assert.StartsWith("Fehler: Die Datenbank konnte nicht geöffnet werden!" & vbCrLf & "(", Shown.Single())
             Assert.False(main.btnSearch.Enabled)
             Assert.False(main.btnTransToEng.Enabled)
           End Sub)
  End Sub

  <Fact>
  Public Sub SearchShowsExactPrefixPartsAndNotFound()
    Store("Haus", "house")
    Store("Hausboot", "houseboat")
    Store("Hochhaus", "high-rise")
    ' One stored row holds two pairs joined by "|". The search must show them as two separate
    ' rows.
    Store("Bank|Bank", "bench|bank")
    RunApp(Sub(main)
             ' Search skips the empty top row, so [Ergebnis] comes first. The exact entry "Haus"
             ' lists neither Hausboot nor Hochhaus.
             Assert.Equal({"[Ergebnis]", "Haus = house"}, Search(main, "Haus"))
             ' A row draws itself: its own gray line runs across the list's full width.
             Dim shot As New Bitmap(main.KListControl.Width, main.KListControl.Height)
             main.KListControl.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
             Assert.Contains(Color.Gray.ToArgb(), Enumerable.Range(0, shot.Height).Select(Function(y) shot.GetPixel(shot.Width - 2, y).ToArgb()))
             ' Words starting with the entry come before, and instead of, words containing it.
             Assert.Equal({"[Ergebnis]", "Haus = house", "Hausboot = houseboat"}, Search(main, "hau"))
             ' No word starts with "hha", so the search falls back to words containing it:
             ' "hochhaus" does, ignoring case.
             Assert.Equal({"[Ergebnis]", "Hochhaus = high-rise"}, Search(main, "hha"))
             Assert.Equal({"[Ergebnis]", "Bank = bench", "Bank = bank"}, Search(main, "Ban"))
             ' On no match, the not-found text becomes the main text and the entry becomes the
             ' secondary text.
             Assert.Equal({"[Ergebnis]", "Der Eintrag wurde nicht gefunden! = Zebra"}, Search(main, "Zebra"))
             Assert.Empty(Shown)
           End Sub)
  End Sub

  <Fact>
  Public Sub SearchRefusesAnEmptyEntryAndALeadingSpecialCharacter()
    RunApp(Sub(main)
             ' Both entries are refused with a message box before any search runs, so the list
             ' stays empty.
             Search(main, "")
             Search(main, "1a")
             Assert.Equal({"Eingabe prüfen: Beide Felder dürfen nicht leer sein!", "Eingabe prüfen: Kein führendes Sonderzeichen erlaubt!"}, Shown)
             Assert.Empty(Rows(main.KListControl))
           End Sub)
  End Sub

  <Fact>
  Public Sub DirectionButtonAndMenuItemsSwitchTheSearchLanguage()
    ' "house" is stored in h_en, where only an English search finds it.
    Store("Haus", "house", "en")
    RunApp(Sub(main)
             ' btnLangua flips the search direction. The two menu items then set it outright:
             ' TransToEng gives "de", TransToGer gives "en", and each gets checked.
             main.btnLangua.PerformClick()
             Assert.Equal({"EN", "en"}, {main.btnLangua.Text, pubDefLangua})
             Assert.Equal({"[Ergebnis]", "house = Haus"}, Search(main, "house"))
             main.btnTransToEng.PerformClick()
             Assert.Equal({"DE", "de"}, {main.btnLangua.Text, pubDefLangua})
             Assert.True(main.btnTransToEng.Checked)
             main.btnTransToGer.PerformClick()
             Assert.Equal({"EN", "en"}, {main.btnLangua.Text, pubDefLangua})
             Assert.True(main.btnTransToGer.Checked)
           End Sub)
  End Sub

  <Fact>
  Public Sub AddStoresAPairInBothTablesAndRefusesKnownWordsAndEmptyFields()
    Store("Tisch", "table")
    Store("Tisch", "table", "en")
    RunApp(Sub(main)
             ' miAdd opens Add in add mode and is closed at once. Then btnadd saves each pair:
             ' Haus/house is new, Tisch repeats a German word, table repeats an English word, and
             ' Fuß has an empty field.
             main.miAdd.PerformClick()
             Assert.Equal({True, False}, {pubAddFunction, pubEditFunction})
             OpenForm(Of Add)().Close()
             For Each pair In {({"Haus", "house"}), ({"Tisch", "desk"}), ({"Kopf", "table"}), ({"Fuß", ""})}
               main.btnadd.PerformClick()
               Dim add = OpenForm(Of Add)()
               add.txtDEstr.Text = pair(0)
               add.txtENstr.Text = pair(1)
               add.btnSave.PerformClick()
               add.Close()
             Next
           End Sub)
    Assert.Equal("house", Sql("SELECT en FROM [h_de] WHERE de = @p0", "Haus").Rows(0)(0))
    Assert.Equal("Haus", Sql("SELECT de FROM [h_en] WHERE en = @p0", "house").Rows(0)(0))
    ' Only Haus/house was stored. The refused pairs left t_de and t_en at one row each and k_de
    ' and f_de empty.
    Assert.Equal({1L, 1L, 0L, 0L}, {Count("t_de"), Count("t_en"), Count("k_de"), Count("f_de")})
    Dim exists = "Der Eintrag ist bereits vorhanden. Für Änderungen wählen Sie die Funktion: Bearbeiten!"
    ' The German duplicate is named "(Deutsch)" and the English one "(Englisch)".
    Assert.Contains("Fehler: " & exists & "(Deutsch)," & exists, Shown)
    Assert.Contains("Fehler: " & exists & "(Englisch)," & exists, Shown)
    Assert.Equal("Eingabe prüfen: Beide Felder dürfen nicht leer sein!", Shown.Last())
  End Sub

  <Fact>
  Public Sub EditReplacesTheTranslationAndRefreshesTheList()
    Store("Haus", "house")
    RunApp(Sub(main)
             Search(main, "Haus")
             ' Tapping at y 80 is meant to hit the Haus row. The WithAnswers timer notes and
             ' closes the context menu this opens.
             Tap(main.KListControl, 80)
             Assert.Equal("context menu", Shown.Last())
             ' miDetails opens Edit in detail mode, and the test closes it. miEdit then opens Edit
             ' for changing the translation.
             main.miDetails.PerformClick()
             Assert.Equal({True, False}, {pubDetailFunction, pubEditFunction})
             OpenForm(Of Edit)().Close()
             main.miEdit.PerformClick()
             Dim edit = OpenForm(Of Edit)()
             Assert.Equal({"[Alte Übersetzung]", "Haus = house", "[Neue Übersetzung]"}, Rows(edit.KListControl))
             edit.txtEditstr.Text = "home"
             ' Saving writes "home" to h_de and must also refresh the main window's list.
             edit.btnSave.PerformClick()
             Assert.Equal({"[Ergebnis]", "Haus = home"}, Rows(main.KListControl).Skip(1))
           End Sub)
    Assert.Equal("home", Sql("SELECT en FROM [h_de] WHERE de = @p0", "Haus").Rows(0)(0))
  End Sub

  <Fact>
  Public Sub DeleteRemovesTheEntryOnYesAndKeepsItOnNo()
    Store("Haus", "house")
    RunApp(Sub(main)
             Search(main, "Haus")
             Tap(main.KListControl, 80)
             main.miDelete.PerformClick()
             Dim delete = OpenForm(Of Delete)()
             ' Answers are queued before the click because the modal box blocks until the timer
             ' presses a button. 1 presses No, so the row stays; 0 presses Yes, so it is deleted.
             Answers.Enqueue(1)
             delete.btnDelete.PerformClick()
             Assert.Equal(1, Count("h_de"))
             Answers.Enqueue(0)
             delete.btnDelete.PerformClick()
             Assert.Equal(0, Count("h_de"))
             ' After the delete, the main list is searched again and shows the not-found row.
             Assert.Equal({"[Ergebnis]", "Der Eintrag wurde nicht gefunden! = Haus"}, Rows(main.KListControl).Skip(1))
           End Sub)
  End Sub

  <Fact>
  Public Sub RecordCountIsStoredAndCapsTheRows()
    ' Hausa, Hausb and Haus all start with "haus", so more rows match than the limit of 1 allows.
    Store("Hausa", "a")
    Store("Hausb", "b")
    Store("Haus", "house")
    RunApp(Sub(main)
             main.btnRecordCnt_1.PerformClick()
             ' The exact match is found though more rows than the limit contain the entry.
             Assert.Equal({"[Ergebnis]", "haus = house"}, Search(main, "haus"))
             ' With the cap at 1, the prefix search for "hau" shows only Haus of the three stored
             ' words.
             Assert.Equal({"[Ergebnis]", "Haus = house"}, Search(main, "hau"))
           End Sub)
    ' The chosen count is written back to Config.xml as text.
    Assert.Equal("1", ConfigValue("Recordcnt"))
  End Sub

  <Fact>
  Public Sub PartialMatchesOffIsStoredAndStopsThePartialSearch()
    Store("Hausboot", "houseboat")
    RunApp(Sub(main)
             ' With partial matches off, even Hausboot, which starts with "haus", is not found;
             ' the setting is stored as "False".
             main.btnLikeNo.PerformClick()
             Assert.Equal({"[Ergebnis]", "Der Eintrag wurde nicht gefunden! = haus"}, Search(main, "haus"))
           End Sub)
    Assert.Equal("False", ConfigValue("like"))
  End Sub

  <Fact>
  Public Sub NewUILanguageIsStoredAndTheMainWindowClosesAfterTheNotice()
    RunApp(Sub(main)
             ' Changing the UI language stores it, shows the restart notice and hides the main
             ' window before RunApp closes the forms.
             main.btnChangeEN.PerformClick()
             Assert.False(main.Visible)
           End Sub)
    Assert.Equal("en", ConfigValue("defUILangua"))
    Assert.Equal("Frontlator: Die Anwendung ist auf die geänderte Sprachanzeige neu zu starten!", Shown.Single())
  End Sub

  <Fact>
  Public Sub ChangeLogAboutAndExit()
    RunApp(Sub(main)
             ' The change log lists 9 entries and About shows one box. Exit must close the
             ' database connection and hide the main window.
             main.btnLog.PerformClick()
             Dim log = Rows(OpenForm(Of ChangeLog)().KListControl)
             Assert.Equal(9, log.Length)
             Assert.StartsWith("Frontlator v0.7.3828 = -Fehler behoben", log(0))
             main.btnAbout.PerformClick()
             Assert.StartsWith("Frontlator v0.7.3828: (c)", Shown.Single())
             main.btnExit.PerformClick()
             Assert.Equal(ConnectionState.Closed, frontLib.pubSqlCon.State)
             Assert.False(main.Visible)
           End Sub)
  End Sub
End Class
