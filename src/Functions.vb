' Startup, configuration loading, label translation, list building and on-screen keyboard control
' for the app. All of it reads and writes the shared pub* variables of myVars rather than
' returning values. getConfig reads Config.xml and sets pubDefLangua, pubUIDefLangua and the
' database settings. It should run before getLabelLangua, because the button labels there are
' looked up in the pubUIDefLangua column. The add* helpers append items to a KListControl, and
' each shows its own errors in a message box instead of passing them to the caller.
Imports MichyPrima.ManilaDotNetSDK
Imports System
Imports System.Xml
Imports System.Drawing

Module Functions

  Public Sub Main()
    ' ShowDialog blocks, so Main does not return until the main form is closed.
    My.Forms.Main.ShowDialog()
  End Sub

  ''' <summary>
  ''' Returns False and shows the translated pubCheckEntry message for an empty string or a leading
  ''' character found in pubNotAllowed. Only the first character is tested: "5abc" is rejected, "a5"
  ''' passes. The argument must not be Nothing, since .Length is read first.
  ''' </summary>
  Public Function checksearchstr(ByVal searchstr As String) As Boolean
    If searchstr.Length = 0 Then
      ManilaMessageBoxHelper.MessageBoxShow(pubCheckEntry, pubEmptyFields, "OK")
      Return False
    Else
      ' The first character is searched for in the whole pubNotAllowed string, so any position in
      ' that constant counts as a match.
      If pubNotAllowed.IndexOf(searchstr.Substring(0, 1)) >= 0 Then
        ManilaMessageBoxHelper.MessageBoxShow(pubCheckEntry, pubnotAllowedChar, "OK")
        Return False
      Else
        Return True
      End If
    End If
  End Function

  ''' <summary>
  ''' Each setting in Config.xml is a table whose first row holds a "value" column. A setting whose
  ''' table is missing keeps the global's current value. Errflg and Errmsg are reset at entry and
  ''' report either the first exception or a database name that is too short.
  ''' </summary>
  Public Sub getConfig(ByVal Langua As String, ByRef Errflg As Boolean, ByRef Errmsg As String)

    Errflg = False
    Errmsg = ""

    Dim myDBExist As Boolean
    myDBExist = True

    Dim configds = New DataSet

    Try
      configds.ReadXml(pubfrontLib.App_Path & "\" & pubIniFileName)
      'Docfiles
      If Not (configds.Tables("defLangua") Is Nothing) Then
        ' pubDefLangua is read from the file first, so the Langua argument can fall back to it and
        ' then override it.
        pubDefLangua = (configds.Tables("defLangua").Rows(0).Item("value")).ToString
      End If
      ' Both "*" and Nothing mean "use the configured default"; the Is Nothing test is needed only
      ' for the second case.
      If Langua = "*" OrElse Langua Is Nothing Then
        Langua = pubDefLangua
      End If

      If Not Langua = pubDefLangua Then
        pubDefLangua = Langua
      End If
      If Not (configds.Tables("defUILangua") Is Nothing) Then
        pubUIDefLangua = (configds.Tables("defUILangua").Rows(0).Item("value")).ToString
      End If
      If Not (configds.Tables("availableLangua") Is Nothing) Then
        pubavailableLangua = (configds.Tables("availableLangua").Rows(0).Item("value")).ToString
      End If
      ' The argument is accepted if it appears anywhere inside pubavailableLangua; otherwise the
      ' first two characters are used. Example: pubavailableLangua "deen" with Langua "fr" gives
      ' IndexOf -1, so pubDefLangua becomes "de". If neither the file nor an earlier run set
      ' pubavailableLangua, IndexOf throws and the Catch reports it.
      If pubavailableLangua.IndexOf(Langua) < 0 Then
        pubDefLangua = pubavailableLangua.Substring(0, 2)
      End If

      If Not (configds.Tables("dbname") Is Nothing) Then
        frontLib.pubdbName = (configds.Tables("dbname").Rows(0).Item("value")).ToString
      End If
      ' A name of fewer than two characters only marks the database as missing here; loading
      ' continues, and the error is raised after all settings are read.
      If frontLib.pubdbName.Length < 2 Then
        myDBExist = False
      End If

      If Not (configds.Tables("dbpath") Is Nothing) Then
        frontLib.pubdbPath = (configds.Tables("dbpath").Rows(0).Item("value")).ToString
      End If
      ' A path of three characters or fewer, or the word "app_path" in any case, is stored as an
      ' empty string. Example: "\SD" has length 3 and becomes "".
      If Not frontLib.pubdbPath.Length > 3 OrElse frontLib.pubdbPath.ToLower = "app_path" Then
        frontLib.pubdbPath = ""
      End If

      If Not (configds.Tables("like") Is Nothing) Then
        ' CBool accepts "True"/"False" text; any other text throws, and Recordcnt is then never
        ' read.
        pubAllowedLike = CBool((configds.Tables("like").Rows(0).Item("value")).ToString)
      End If
      If Not (configds.Tables("Recordcnt") Is Nothing) Then
        pubRecordcount = CInt((configds.Tables("Recordcnt").Rows(0).Item("value")).ToString)
      End If

      If Not myDBExist Then
        Errflg = True
        Errmsg = "database not found"
      End If
    Catch ex As Exception
      Errflg = True
      Errmsg = ex.Message
    Finally
      ' Runs on success and failure, so the DataSet is always handed to CleanupDataSet.
      pubfrontLib.CleanupDataSet(configds)
    End Try
  End Sub

  ''' <summary>
  ''' Builds a bracket-quoted table name from the lowercased first letter and the language code.
  ''' Example: "Haus" with "de" gives "[h_de]". An empty search string makes Substring throw, which
  ''' shows a message box and returns "", so callers should validate with checksearchstr first.
  ''' </summary>
  Public Function getTablename(ByVal Searchstr As String, ByVal Languastr As String) As String
    Try
      Return "[" & Searchstr.ToLower.Substring(0, 1) & "_" & Languastr & "]"
    Catch ex As Exception
      ManilaMessageBoxHelper.MessageBoxShow("Fehler", ex.Message, "OK")
      Return ""
    Finally

    End Try
  End Function

  ''' <summary>
  ''' Translates every label variable in place. The lookup key and the result share one variable, so
  ''' the key is gone after a successful lookup. A second call in the same run then no longer finds
  ''' those tables and leaves the first texts in place. Any failure, such as a missing file or
  ''' language column, sets Errflg and stops the remaining lookups. Errflg is never cleared here, so
  ''' an error that getConfig reported before still counts.
  ''' </summary>
  Public Sub getLabelLangua(ByVal defUILangua As String, ByRef Errflg As Boolean, ByRef Errmsg As String)

    Dim myIniFileName As String = "Langua.xml"
    Dim Languads As DataSet = New DataSet
    Try
      ' Langua.xml is read from the same application folder as Config.xml, but it is a separate
      ' file.
      Languads.ReadXml(pubfrontLib.App_Path & "\" & myIniFileName)

      'message boxes
      If Not (Languads.Tables(pubDBErr) Is Nothing) Then
        ' The table is named after the variable's current text, and the column after the requested
        ' UI language.
        pubDBErr = (Languads.Tables(pubDBErr).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubDBConnErr) Is Nothing) Then
        pubDBConnErr = (Languads.Tables(pubDBConnErr).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubException) Is Nothing) Then
        pubException = (Languads.Tables(pubException).Rows(0).Item(defUILangua)).ToString
      End If

      If Not (Languads.Tables(pubResult) Is Nothing) Then
        pubResult = (Languads.Tables(pubResult).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubCheckEntry) Is Nothing) Then
        pubCheckEntry = (Languads.Tables(pubCheckEntry).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubConfirm) Is Nothing) Then
        pubConfirm = (Languads.Tables(pubConfirm).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubChangeSuccess) Is Nothing) Then
        pubChangeSuccess = (Languads.Tables(pubChangeSuccess).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubAddSuccess) Is Nothing) Then
        pubAddSuccess = (Languads.Tables(pubAddSuccess).Rows(0).Item(defUILangua)).ToString
      End If

      If Not (Languads.Tables(pubYes) Is Nothing) Then
        pubYes = (Languads.Tables(pubYes).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubNo) Is Nothing) Then
        pubNo = (Languads.Tables(pubNo).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubOk) Is Nothing) Then
        pubOk = (Languads.Tables(pubOk).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubDelSelected) Is Nothing) Then
        pubDelSelected = (Languads.Tables(pubDelSelected).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubDelRecord) Is Nothing) Then
        pubDelRecord = (Languads.Tables(pubDelRecord).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubAddRecord) Is Nothing) Then
        pubAddRecord = (Languads.Tables(pubAddRecord).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubGerman) Is Nothing) Then
        pubGerman = (Languads.Tables(pubGerman).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubEnglish) Is Nothing) Then
        pubEnglish = (Languads.Tables(pubEnglish).Rows(0).Item(defUILangua)).ToString
      End If

      If Not (Languads.Tables(pubOldTrans) Is Nothing) Then
        pubOldTrans = (Languads.Tables(pubOldTrans).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubNewTrans) Is Nothing) Then
        pubNewTrans = (Languads.Tables(pubNewTrans).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubnotFound) Is Nothing) Then
        pubnotFound = (Languads.Tables(pubnotFound).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubUseUpdate) Is Nothing) Then
        pubUseUpdate = (Languads.Tables(pubUseUpdate).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubExist) Is Nothing) Then
        pubExist = (Languads.Tables(pubExist).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubShortInput) Is Nothing) Then
        pubShortInput = (Languads.Tables(pubShortInput).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubEmptyFields) Is Nothing) Then
        pubEmptyFields = (Languads.Tables(pubEmptyFields).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubnotAllowedChar) Is Nothing) Then
        pubnotAllowedChar = (Languads.Tables(pubnotAllowedChar).Rows(0).Item(defUILangua)).ToString
      End If

      If Not (Languads.Tables(pubbtnChangeLangua) Is Nothing) Then
        pubbtnChangeLangua = (Languads.Tables(pubbtnChangeLangua).Rows(0).Item(defUILangua)).ToString
      End If
      If Not (Languads.Tables(pubRestartApps) Is Nothing) Then
        pubRestartApps = (Languads.Tables(pubRestartApps).Rows(0).Item(defUILangua)).ToString
      End If


      'pannel one row labels
      If Not (Languads.Tables(pubbtnExit) Is Nothing) Then
        ' From here on the column comes from the global pubUIDefLangua, not from the defUILangua
        ' argument, so button and menu labels follow whatever getConfig stored.
        pubbtnExit = (Languads.Tables(pubbtnExit).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnMainmenu) Is Nothing) Then
        pubbtnMainmenu = (Languads.Tables(pubbtnMainmenu).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnAbout) Is Nothing) Then
        pubbtnAbout = (Languads.Tables(pubbtnAbout).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnLog) Is Nothing) Then
        pubbtnLog = (Languads.Tables(pubbtnLog).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnadd) Is Nothing) Then
        pubbtnadd = (Languads.Tables(pubbtnadd).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnImport) Is Nothing) Then
        pubbtnImport = (Languads.Tables(pubbtnImport).Rows(0).Item(pubUIDefLangua)).ToString
      End If

      If Not (Languads.Tables(pubbtnTransToGer) Is Nothing) Then
        pubbtnTransToGer = (Languads.Tables(pubbtnTransToGer).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnTransToEng) Is Nothing) Then
        pubbtnTransToEng = (Languads.Tables(pubbtnTransToEng).Rows(0).Item(pubUIDefLangua)).ToString
      End If

      If Not (Languads.Tables(pubbtnSearch) Is Nothing) Then
        pubbtnSearch = (Languads.Tables(pubbtnSearch).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnInputChange) Is Nothing) Then
        pubbtnInputChange = (Languads.Tables(pubbtnInputChange).Rows(0).Item(pubUIDefLangua)).ToString
      End If

      If Not (Languads.Tables(pubbtnSettings) Is Nothing) Then
        pubbtnSettings = (Languads.Tables(pubbtnSettings).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnRecordCnt) Is Nothing) Then
        pubbtnRecordCnt = (Languads.Tables(pubbtnRecordCnt).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnLike) Is Nothing) Then
        pubbtnLike = (Languads.Tables(pubbtnLike).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubmiEdit) Is Nothing) Then
        pubmiEdit = (Languads.Tables(pubmiEdit).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubmiDelete) Is Nothing) Then
        pubmiDelete = (Languads.Tables(pubmiDelete).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubmiAdd) Is Nothing) Then
        pubmiAdd = (Languads.Tables(pubmiAdd).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnSave) Is Nothing) Then
        pubbtnSave = (Languads.Tables(pubbtnSave).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnBack) Is Nothing) Then
        pubbtnBack = (Languads.Tables(pubbtnBack).Rows(0).Item(pubUIDefLangua)).ToString
      End If
      If Not (Languads.Tables(pubbtnDelete) Is Nothing) Then
        pubbtnDelete = (Languads.Tables(pubbtnDelete).Rows(0).Item(pubUIDefLangua)).ToString
      End If
    Catch ex As Exception
      Errflg = True
      Errmsg = ex.Message
    Finally
      pubfrontLib.CleanupDataSet(Languads)
    End Try
  End Sub

  ''' <summary>
  ''' Appends one text item at row position myItemCounter. panelHeight, ShowContex and ShowSeperator
  ''' are declared ByRef, but none of them is assigned here, so the caller's variables are left
  ''' unchanged.
  ''' </summary>
  Public Sub addPannel(ByVal myItemCounter As Integer, ByVal MainText As String, _
                       ByVal SecondaryText As String, ByVal FieldId As String, ByVal KListControl As KListControl, _
  Optional ByRef panelHeight As Integer = 0, Optional ByRef ShowContex As Boolean = True, Optional ByRef ShowSeperator As Boolean = True) ' ShowContex controls the context menu of the item

    Dim myitem As New myMichiClass
    Try

      ' Only the False case is written; True leaves whatever default the item class has.
      If Not ShowContex Then
        myitem.pubShowContex = False
      End If

      myitem.YIndex = myItemCounter
      ' Adds to the item's default height rather than replacing it; the default 0 keeps the normal
      ' height.
      myitem.Height += panelHeight

      ' The item is added to the control before its texts and FieldID are set.
      KListControl.AddItem(myitem)
      myitem.MainText = MainText
      myitem.SecondaryText = SecondaryText
      myitem.FieldID = FieldId

      myitem.ShowSeparator = ShowSeperator
      myitem.SeparatorColor = Color.Silver

    Catch ex As Exception
      ' The error is only displayed; the caller is not told, and the list can end up without this
      ' row.
      ManilaMessageBoxHelper.MessageBoxShow("Fehler", ex.Message, "OK")
    Finally

    End Try
  End Sub

  ''' <summary>
  ''' Same as addPannel but with fixed options: normal height, default context menu and a silver
  ''' separator always shown.
  ''' </summary>
  Public Sub addOnOfF(ByVal myItemCounter As Integer, ByVal MainText As String, ByVal SecondaryText As String, ByVal FieldId As String, ByVal KListControl As KListControl)
    Dim myitem As New myMichiClass
    Try
      myitem.YIndex = myItemCounter
      KListControl.AddItem(myitem)
      myitem.MainText = MainText
      myitem.SecondaryText = SecondaryText
      myitem.FieldID = FieldId
      myitem.ShowSeparator = True
      myitem.SeparatorColor = Color.Silver
    Catch ex As Exception
      ManilaMessageBoxHelper.MessageBoxShow("Fehler", ex.Message, "OK")
    Finally

    End Try
  End Sub

  ''' <summary>
  ''' Adds a header row with the given caption at position myItemCounter, using the SDK's separator
  ''' item instead of myMichiClass.
  ''' </summary>
  Public Sub addSeparator(ByVal myItemCounter As Integer, ByVal SeparatorText As String, ByVal KListControl As KListControl)
    Try
      Dim myitem As New ManilaPanelSeparatorItem

      myitem.YIndex = myItemCounter
      KListControl.AddItem(myitem)
      myitem.Text = SeparatorText

    Catch ex As Exception
      ManilaMessageBoxHelper.MessageBoxShow("Fehler", ex.Message, "OK")
    End Try
  End Sub

  ''' <summary>
  ''' Shows and hides the Windows CE soft input panel through the coredll.dll functions SipShowIM
  ''' and SipStatus.
  ''' </summary>
  Public Class SIP
    Private Const SIPF_OFF As Integer = 0
    Private Const SIPF_ON As Integer = 1

    Private Declare Sub SipShowIM Lib "coredll.dll" (ByVal dwFlag As Integer)
    Private Declare Function SipStatus Lib "coredll.dll" () As Integer

    Private Const SIP_STATUS_UNAVAILABLE As Integer = 0
    Private Const SIP_STATUS_AVAILABLE As Integer = 1

    Public Sub Show()
      ' The status is checked before showing, so a device without an input panel gets a message
      ' box instead of a call that cannot open one.
      If (SipStatus() = SIP_STATUS_UNAVAILABLE) Then
        ManilaMessageBoxHelper.MessageBoxShow("Fehler", "Bildschirmtastatur nicht verfügbar!", "OK")
      Else
        SipShowIM(SIPF_ON)
      End If
    End Sub

    ''' <summary>
    ''' Hide calls SipShowIM without checking the status first.
    ''' </summary>
    Public Sub Hide()
      SipShowIM(SIPF_OFF)
    End Sub
  End Class
End Module
