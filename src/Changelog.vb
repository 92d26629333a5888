''' <summary>
''' Fills the form's list control with the version history when the form loads, newest release
''' first, and gives the form a back button that closes it.
''' </summary>
Public Class ChangeLog

    ''' <summary>
    ''' Despite its name, this handles the form's own Load event. The list is cleared first, so
    ''' loading the form again does not duplicate the entries.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Header.Text = "Frontlator"
        KListControl.Clear()
        ' Each call passes a running index from 0, a version title, its notes and the same list.
        ' The notes are separated by Chr(13) & Chr(10), a CRLF line break. The trailing values 50,
        ' False, False are repeated in every call.
        addPannel(0, "Frontlator v0.7.3828", "-Fehler behoben" & Chr(13) & Chr(10) & "-Mehrsprachigkeit" & Chr(13) & Chr(10) & "-Bearbeitung der Config möglich", "", KListControl, 50, False, False)
        addPannel(1, "Frontlator v0.6.3826", "-Optimierungen" & Chr(13) & Chr(10) & "-Datenbankstruktur geändert" & Chr(13) & Chr(10) & "-jetzt nur noch eine DB ", "", KListControl, 50, False, False)
        addPannel(2, "Frontlator v0.5.3792", "-Optimierung der Abfragen" & Chr(13) & Chr(10) & "-Sicherheitsanfrage beim löschen" & Chr(13) & Chr(10) & "-hinzufügen von Einträgen", "", KListControl, 50, False, False)
        addPannel(3, "Frontlator v0.5.3684", "-löschen von Einträgen" & Chr(13) & Chr(10) & "-Button für schnelles Umschalten zwischen den Sprachen", "", KListControl, 50, False, False)
        addPannel(4, "Frontlator v0.4.3682", "-Fehler behoben" & Chr(13) & Chr(10) & "-Optimierung", "", KListControl, 50, False, False)
        addPannel(5, "Frontlator v0.4.3681", "-Datenbank erweitert" & Chr(13) & Chr(10) & "-Bearbeitung vorhanden Einträge möglich" & Chr(13) & Chr(10) & "-Fehler behoben", "", KListControl, 50, False, False)
        addPannel(6, "Frontlator v0.3.3679", "-Bbfragen optimiert" & Chr(13) & Chr(10) & "-Design geändert" & Chr(13) & Chr(10) & "-Fehler behoben", "", KListControl, 50, False, False)
        addPannel(7, "Frontlator v0.2.3678", "-englische Datenbank hinzugefügt" & Chr(13) & Chr(10) & "-Changelog hinzugefüg" & Chr(13) & Chr(10) & "-Fehler behoben", "", KListControl, 50, False, False)
        ' Only this oldest entry passes True as the last argument; every other call passes False.
        addPannel(8, "Frontlator v0.1", "-mainrelease" & Chr(13) & Chr(10) & "-deutsche Datenbank hinzugefügt", "", KListControl, 50, False, True)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.Dispose()
        Me.Close()
    End Sub
End Class
