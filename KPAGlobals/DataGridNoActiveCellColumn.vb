''' <summary>
''' Textspalte für schreibgeschützte DataGrids: ein Klick wählt die Zeile, es erscheint keine
''' aktive Zelle und kein Cursor.
''' </summary>
Public Class DataGridNoActiveCellColumn
    Inherits DataGridTextBoxColumn

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        ' Keine Bearbeitung beginnen.
    End Sub

End Class
