Imports MichyPrima.ManilaDotNetSDK
Imports frontlator.frontLib
Imports System.Xml

Module myVars

  Public doc As XmlDocument = New XmlDocument()
  Public Const pubAppName = "Frontlator"
  
  Public xn As XmlNode
  
  Public pubdefdbPath As String = ""
  Public pubdbPath As String = ""
  Public pubdefdbFile As String
  Public pubdbName As String = ""
  Public pubfrontLib As DbTools = New DbTools()
  Public pubSqlCon As New System.Data.SqlServerCe.SqlCeConnection
  Public pubSqlConStr As String
  Public pubWhere, publikewhere, pubColumn, pubTable As String
  Public pubAllowedLike As Boolean = True
  Public pubEditds As DataSet
  Public pubMainDS As DataSet = New DataSet
  Public pubTmpds As DataSet = New DataSet
  Public pubAddFunction As Boolean = False
  Public pubEditFunction As Boolean = False
  Public pubDelFunction As Boolean = False
  Public pubDetailFunction As Boolean = False
  Public pubMEditstr, pubSEditstr, pubFieldIDstr As String
  Public pubSettingFunction As Boolean = False
  ''' <summary>
  ''' Page size used until a Recordcnt value in Config.xml replaces it.
  ''' </summary>
  Public pubRecordcount As Integer = 10
  Public pubDefLangua, pubUIDefLangua, pubavailableLangua As String
  Public Const pubIniFileName As String = "Config.xml"
  ''' <summary>
  ''' checksearchstr tests only the first character of a search entry against this set, so digits,
  ''' German umlauts and these symbols may still appear later in the entry.
  ''' </summary>
  Public Const pubNotAllowed As String = "0123456789_.-ÜüÖöÄä=)(/&%$§/*-+,;.:"

  '
  ' Interop calls for the on-screen keyboard
  '
  Public pubSip As Functions.SIP = New Functions.SIP()

  Public pubErrorMsg As String
  Public pubErrorFlg As Boolean


  ''' <summary>
  ''' Each of these variables starts out holding the name of its table in Langua.xml. getLabelLangua
  ''' replaces it with the text for the chosen language. When the table is missing, the key itself
  ''' stays and is what the user sees.
  ''' </summary>
  Public pubDBErr As String = "pubDBErr"
  Public pubDBConnErr As String = "pubDBConnErr"
  Public pubException As String = "pubException"
  Public pubResult As String = "pubResult"
  Public pubCheckEntry As String = "pubCheckEntry"


  Public pubConfirm As String = "pubConfirm"
  Public pubChangeSuccess As String = "pubChangeSuccess" 'Der geänderte Eintrag wurde erfolgreich bearbeitet.
  Public pubAddSuccess As String = "pubAddSuccess" 'Der Eintrag wurde erfolgreich hinzugefügt.
  Public pubYes As String = "pubYes"
  Public pubNo As String = "pubNo"
  Public pubOk As String = "pubOk"
  Public pubDelSelected As String = "pubDelSelected" 'Wollen sie diesen Eintrag wirklich endgültig löschen?
  Public pubDelRecord As String = "pubDelRecord" 'Wollen Sie den markierten Eintrag wirklich endgültig löschen?
  Public pubAddRecord As String = "pubAddRecord" 'Möchten Sie diesen Eintrag dem Glossar hinzufügen?
  Public pubGerman As String = "pubGerman" 'Deutsch
  Public pubEnglish As String = "pubEnglish" 'Englisch
  Public pubOldTrans As String = "pubOldTrans" 'Alte Übersetzung
  Public pubNewTrans As String = "pubNewTrans" 'Neue Übersetzung
  Public pubnotFound As String = "pubnotFound" 'Der Eintrag wurde nicht gefunden!
  Public pubUseUpdate As String = "pubUseUpdate" 'Der Eintrag ist bereits vorhanden. Für Änderungen wählen Sie die Funktion: Bearbeiten!
  Public pubExist As String = "pubExist" 'Der Eintrag ist bereits vorhanden. Für Änderungen wählen Sie die Funktion: Bearbeiten!
  Public pubShortInput As String = "pubShortInput" 'Die Eingabe der neuen Übersetzung ist zu kurz!
  Public pubEmptyFields As String = "pubEmptyFields" 'Beide Felder dürfen nicht leer sein!
  Public pubnotAllowedChar As String = "pubnotAllowedChar" 'Kein führendes Sonderzeichen erlaubt!
  Public pubRestartApps As String = "pubRestartApps" 'Die Anwendung ist auf die geänderte Sprachanzeige neu zu starten!

  ''' <summary>
  ''' Button and menu labels work the same way, but their text is taken from the column named by
  ''' pubUIDefLangua.
  ''' </summary>
  Public pubbtnExit As String = "btnExit"
  Public pubbtnMainmenu As String = "btnMainmenu"
  Public pubbtnAbout As String = "btnAbout"
  Public pubbtnLog As String = "btnLog"
  Public pubbtnadd As String = "btnadd"
  Public pubbtnImport As String = "btnImport"
  Public pubbtnTransToGer As String = "btnTransToGer"
  Public pubbtnTransToEng As String = "btnTransToEng"
  Public pubmiEdit As String = "miEdit"
  Public pubmiDelete As String = "miDelete"
  Public pubmiAdd As String = "miAdd"
  Public pubbtnBack As String = "btnBack"
  Public pubbtnSave As String = "btnSave"
  Public pubbtnDelete As String = "btnDelete"
  Public pubbtnSearch As String = "btnSearch"
  Public pubbtnSettings As String = "btnSettings"
  Public pubbtnInputChange As String = "btnInputChange"
  Public pubbtnChangeLangua As String = "btnChangeLangua" 'Frontlation targetlangua
  Public pubbtnChangeUILangua As String = "btnChangeUILangua"
  Public pubbtnRecordCnt As String = "btnRecordCnt" 'Recordcnt per Page
  Public pubbtnLike As String = "btnLike" 'Like is allowed
End Module
