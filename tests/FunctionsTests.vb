<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FunctionsTests

  <Fact>
  Public Sub GetTablenameTakesTheLowerCasedFirstLetterAndTheLanguage()
    Assert.Equal("[h_en]", Functions.getTablename("Haus", "en"))
  End Sub

End Class
