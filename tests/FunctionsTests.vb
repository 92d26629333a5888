<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The rules in Functions and Main.hiddeFunction that the jobs rest on.</summary>
Public Class FunctionsTests
  Private errorFlag As Boolean
  Private errorMessage As String

  ''' <summary>
  ''' Reset gives every test the shipped settings, files and an empty database. The assembly
  ''' attribute runs tests one at a time because this state is shared.
  ''' </summary>
  Public Sub New()
    Reset()
  End Sub

  <Fact>
  Public Sub GetTablenameTakesTheLowerCasedFirstLetterAndTheLanguage()
    Assert.Equal("[h_en]", Functions.getTablename("Haus", "en"))
    ' An empty word has no first letter. The call returns "" after one message box whose title
    ' starts with "Fehler: ". WithAnswers clicks that box away so the call can return.
    WithAnswers(Sub() Assert.Equal("", Functions.getTablename("", "de")))
    Assert.StartsWith("Fehler: ", Shown.Single())
  End Sub

  <Fact>
  Public Sub ChecksearchstrChecksOnlyTheFirstCharacter()
    WithAnswers(Sub()
                  Assert.False(checksearchstr(""))
                  Assert.False(checksearchstr("Äpfel"))
                  Assert.True(checksearchstr("a1.Ä"))
                End Sub)
    ' Shown keeps "title: text" for each box. Only the first two calls show one. "a1.Ä" passes
    ' because its first character is a plain letter.
    Assert.Equal({"pubCheckEntry: pubEmptyFields", "pubCheckEntry: pubnotAllowedChar"}, Shown)
  End Sub

  <Fact>
  Public Sub HiddeFunctionDisablesMissingLanguagesByASubstringTestAndImportAlways()
    Using main As New Main
      ' "xen" contains "en" but not "de". So btnTransToEng turns off and btnTransToGer stays on;
      ' import is off even for "de,en".
      main.hiddeFunction("de,en")
      Assert.Equal({True, True, False}, {main.btnTransToEng.Enabled, main.btnTransToGer.Enabled, main.btnImport.Enabled})
      main.hiddeFunction("xen")
      Assert.Equal({False, True}, {main.btnTransToEng.Enabled, main.btnTransToGer.Enabled})
    End Using
    Using main As New Main
      ' A fresh Main is used so nothing carries over. With no language list, only btnTransToGer is
      ' expected to turn off.
      main.hiddeFunction(Nothing)
      Assert.Equal({True, False}, {main.btnTransToEng.Enabled, main.btnTransToGer.Enabled})
    End Using
  End Sub

  <Fact>
  Public Sub GetConfigTakesTheFilesDefaultLanguageForAnAsteriskAndTheFirstAvailableForAnUnknownOne()
    ' For "*", defLangua comes from the file ("en"). The UI language stays "de" and the available
    ' list stays "de,en". "fr" is not available, so the first entry, "de", is taken.
    SetConfig("defLangua", "en")
    getConfig("*", errorFlag, errorMessage)
    Assert.False(errorFlag)
    Assert.Equal({"en", "de", "de,en"}, {pubDefLangua, pubUIDefLangua, pubavailableLangua})
    Assert.Equal({"frontdb.sdf", ""}, {frontLib.pubdbName, frontLib.pubdbPath})
    getConfig("fr", errorFlag, errorMessage)
    Assert.False(errorFlag)
    Assert.Equal("de", pubDefLangua)
  End Sub

  <Theory>
  <InlineData("APP_PATH")>
  <InlineData("C:\")>
  Public Sub GetConfigGivesTheApplicationFolderForAppPathAndShortPaths(ByVal dbpath As String)
    ' Both the APP_PATH marker and the short "C:\" must resolve to the application folder. The
    ' connection then opens on the rebuilt frontdb.sdf.
    SetConfig("dbpath", dbpath)
    getConfig("*", errorFlag, errorMessage)
    pubfrontLib.openthedbconn("", errorFlag, errorMessage)
    Assert.Equal(AppFolder & "\frontdb.sdf", frontLib.pubSqlConStr)
    Assert.True(pubfrontLib.ConnectionEstablished)
  End Sub

  <Fact>
  Public Sub GetConfigStopsBeforeRecordcntAtALikeValueThatIsNoBoolean()
    ' "vielleicht" fails as a boolean and sets the flag before Recordcnt is read. The 5 is never
    ' applied, so the initial 10 remains.
    SetConfig("like", "vielleicht")
    SetConfig("Recordcnt", "5")
    getConfig("*", errorFlag, errorMessage)
    Assert.True(errorFlag)
    Assert.Equal(10, pubRecordcount)
  End Sub

  <Fact>
  Public Sub GetLabelLanguaTakesMessagesFromTheArgumentAndLabelsFromTheUILanguage()
    Dim langua = Path.Combine(AppFolder, "Langua.xml")
    ' The pubnotFound line is removed, so that message must fall back to its key. Messages follow
    ' the argument ("Error"), while button labels follow the UI language ("Beenden").
    File.WriteAllLines(langua, File.ReadAllLines(langua).Where(Function(line) Not line.Contains("<pubnotFound ")))
    pubUIDefLangua = "de"
    getLabelLangua("en", errorFlag, errorMessage)
    Assert.False(errorFlag)
    Assert.Equal({"Error", "pubnotFound", "Beenden"}, {pubException, pubnotFound, pubbtnExit})
  End Sub
End Class
