''' <summary>DbTools on the database that the shipped Config.xml names.</summary>
Public Class DbToolsTests
  Private errorFlag As Boolean
  Private errorMessage As String

  ''' <summary>
  ''' Reset re-runs the settings initializers, restores the shipped files and rebuilds the database.
  ''' "*" then loads the file's default language before the connection opens, so each test meets the
  ''' shipped schema.
  ''' </summary>
  Public Sub New()
    Reset()
    getConfig("*", errorFlag, errorMessage)
    pubfrontLib.openthedbconn("", errorFlag, errorMessage)
  End Sub

  <Fact>
  Public Sub GetdatacountOnAMissingTableGivesMinusOneAndSetsTheFlag()
    ' The schema has no table "[1_de]". The test expects -1 and a set errorFlag, not an exception.
    Assert.Equal(-1, pubfrontLib.getdatacount("[1_de]", "*", "1=1", errorMessage, errorFlag))
    Assert.True(errorFlag)
  End Sub

  <Fact>
  Public Sub UpddatarowsGivesTheNumberOfRowsChanged()
    Store("Haus", "house")
    Store("Hut", "hat")
    Store("Insel", "island")
    ' Store files words by first letter: Haus and Hut go to h_de, Insel to i_de. All of h_de gives
    ' 2; i_de has no Haus, so 0.
    Assert.Equal(2, pubfrontLib.upddatarows("[h_de]", "en='x'", "1=1", errorMessage, errorFlag))
    Assert.Equal(0, pubfrontLib.upddatarows("[i_de]", "en='x'", "de='Haus'", errorMessage, errorFlag))
    Assert.False(errorFlag)
  End Sub

  <Fact>
  Public Sub InsdatarowfromtableCopiesTheChosenRowsAndExecuteSelectSqlReadsThem()
    Store("Haus", "house")
    Store("Hut", "hat")
    ' Only the Hut row matches the WHERE text, so [h_en] must end with that single pair.
    Assert.True(pubfrontLib.insdatarowfromtable("[h_en] (de, en)", "de, en", "[h_de]", "de='Hut'", errorMessage, errorFlag))
    Dim rows = pubfrontLib.ExecuteSelectSql("SELECT de, en FROM [h_en]", errorMessage, errorFlag).Tables(0).Rows
    Assert.Equal({"Hut", "hat"}, {rows.Cast(Of DataRow)().Single()(0), rows(0)(1)})
    Assert.False(errorFlag)
  End Sub
End Class
