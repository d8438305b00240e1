''' <summary>
''' Hilfsfunktionen für die FarPoint-Tabellen: Spalten finden, Breiten anpassen, Zeilen wählen, neu sortieren
''' und das einheitliche Aussehen (Standard*-Einstellungen, von StandardFormatSheet angewendet).
''' Fehler gehen an den Aufrufer, der sie in seinem Try/Catch meldet.
''' </summary>
Public Class FarpointUtilities

#Region "Enumerationen"
    ''' <summary>
    ''' Womit GetColumnByIdentification eine Spalte sucht. Name und ColumnName meinen das gebundene Feld.
    ''' </summary>
    Public Enum ColumnIdentification
        Name
        ColumnName
        Tag
        DataField
        Label
    End Enum
#End Region

#Region "Variablen"
    Private mStandardColomnHeaderBackColor As Color = SystemColors.Control
    Private mStandardRowHeaderColor As Color = SystemColors.Control
    Private mStandardGrayAreaColor As Color = SystemColors.ControlDark
    Private mStandardFlatStyle As Boolean
    Private mStandardSingleLineBorder As FarPoint.Win.ComplexBorderSide
    Private mStandardDottedLineBorder As FarPoint.Win.ComplexBorderSide
#End Region

#Region "Properties"
    Public Property StandardColomnHeaderBackColor() As Color
        Get
            Return mStandardColomnHeaderBackColor
        End Get
        Set(ByVal Value As Color)
            mStandardColomnHeaderBackColor = Value
        End Set
    End Property

    Public Property StandardRowHeaderColor() As Color
        Get
            Return mStandardRowHeaderColor
        End Get
        Set(ByVal Value As Color)
            mStandardRowHeaderColor = Value
        End Set
    End Property

    Public Property StandardGrayAreaColor() As Color
        Get
            Return mStandardGrayAreaColor
        End Get
        Set(ByVal Value As Color)
            mStandardGrayAreaColor = Value
        End Set
    End Property

    Public Property StandardFlatStyle() As Boolean
        Get
            Return mStandardFlatStyle
        End Get
        Set(ByVal Value As Boolean)
            mStandardFlatStyle = Value
        End Set
    End Property

    ''' <summary>Linie zwischen den Zellen.</summary>
    Public Property StandardSingleLineBorder() As FarPoint.Win.ComplexBorderSide
        Get
            Return mStandardSingleLineBorder
        End Get
        Set(ByVal Value As FarPoint.Win.ComplexBorderSide)
            mStandardSingleLineBorder = Value
        End Set
    End Property

    ''' <summary>Gilt, solange keine StandardSingleLineBorder gesetzt ist.</summary>
    Public Property StandardDottedLineBorder() As FarPoint.Win.ComplexBorderSide
        Get
            Return mStandardDottedLineBorder
        End Get
        Set(ByVal Value As FarPoint.Win.ComplexBorderSide)
            mStandardDottedLineBorder = Value
        End Set
    End Property
#End Region

#Region "Spalten"
    ''' <summary>
    ''' Erste Spalte, deren gewählte Eigenschaft gleich Wert ist, sonst Nothing. Weil die Formulare die
    ''' Überschriften (Label) übersetzen und danach wieder nach dem Feldnamen suchen, wird ohne Treffer
    ''' noch nach DataField und danach nach Tag gesucht.
    ''' </summary>
    Public Function GetColumnByIdentification(ByVal Sheet As SheetView, ByVal Identification As ColumnIdentification, ByVal Wert As String) As Column
        Dim Spalte As Column

        For Each Spalte In Sheet.Columns
            Select Case Identification
                Case ColumnIdentification.Tag
                    If CStr(Spalte.Tag) = Wert Then Return Spalte
                Case ColumnIdentification.Label
                    If Spalte.Label = Wert Then Return Spalte
                Case Else
                    If Spalte.DataField = Wert Then Return Spalte
            End Select
        Next
        For Each Spalte In Sheet.Columns
            If Spalte.DataField = Wert Then Return Spalte
        Next
        For Each Spalte In Sheet.Columns
            If CStr(Spalte.Tag) = Wert Then Return Spalte
        Next
        Return Nothing
    End Function

    ''' <summary>Jede sichtbare Spalte so breit, dass Überschrift und alle Werte in eine Zeile passen.</summary>
    Public Sub ResizeColumnsToFitData(ByVal Sheet As SheetView)
        Dim Spalte As Column

        For Each Spalte In Sheet.Columns
            If Spalte.Visible Then
                Spalte.Width = Sheet.GetPreferredColumnWidth(Spalte.Index)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Verbreitert die Spalte mit der Überschrift SpaltenLabel so, dass die sichtbaren Spalten die Tabelle
    ''' bis zum rechten Rand füllen. Ist kein Platz übrig, bleibt die Breite.
    ''' </summary>
    Public Sub FillLastColumn(ByVal Spread As FpSpread, ByVal Sheet As SheetView, ByVal SpaltenLabel As String)
        Dim FuellSpalte As Column = GetColumnByIdentification(Sheet, ColumnIdentification.Label, SpaltenLabel)
        Dim Spalte As Column
        Dim Rest As Single

        If FuellSpalte Is Nothing Then Return

        Rest = Spread.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2
        If Sheet.RowHeader.Visible Then
            Rest -= Sheet.RowHeader.Columns(0).Width
        End If
        For Each Spalte In Sheet.Columns
            If Spalte.Visible AndAlso Spalte IsNot FuellSpalte Then
                Rest -= Spalte.Width
            End If
        Next
        If Rest > FuellSpalte.Width Then
            FuellSpalte.Width = Rest
        End If
    End Sub

    ''' <summary>Überschriften einzeilig.</summary>
    Public Sub NoColumnHeaderWordWrap(ByVal Sheet As SheetView)
        Sheet.ColumnHeader.WordWrap = False
    End Sub
#End Region

#Region "Zeilen"
    ''' <summary>Macht die Zeile (View-Zeile) zur aktiven und einzigen markierten Zeile.</summary>
    Public Sub SelectRow(ByVal Sheet As SheetView, ByVal Zeile As Integer)
        Sheet.ActiveRowIndex = Zeile
        Sheet.Models.Selection.SetSelection(Zeile, -1, 1, -1)
    End Sub

    ''' <summary>
    ''' Sortiert nach geänderten Daten wieder nach der Spalte mit Sortierpfeil (bei mehreren die letzte) und
    ''' markiert danach den Datensatz an der Position des BindingManagers.
    ''' </summary>
    Public Sub ResortSpreadSheet(ByVal Sheet As SheetView, ByVal BM As BindingManagerBase)
        Dim Spalte As Column
        Dim SortierSpalte As Integer = -1
        Dim Aufsteigend As Boolean
        Dim Zeile As Integer

        For Each Spalte In Sheet.Columns
            If Spalte.SortIndicator <> Model.SortIndicator.None Then
                SortierSpalte = Spalte.Index
                Aufsteigend = (Spalte.SortIndicator = Model.SortIndicator.Ascending)
            End If
        Next
        If SortierSpalte <> -1 Then
            Sheet.SortRows(SortierSpalte, Aufsteigend, True)
        End If

        If BM IsNot Nothing AndAlso BM.Count > 0 AndAlso BM.Position >= 0 Then
            Zeile = Sheet.GetViewRowFromModelRow(BM.Position)
            SelectRow(Sheet, Zeile)
        End If
    End Sub
#End Region

#Region "Aussehen"
    ''' <summary>Wendet die Standard*-Einstellungen auf die Tabelle an.</summary>
    Public Sub StandardFormatSheet(ByVal Sheet As SheetView)
        Sheet.ColumnHeader.BackColor = mStandardColomnHeaderBackColor
        Sheet.RowHeader.BackColor = mStandardRowHeaderColor
        Sheet.GrayAreaBackColor = mStandardGrayAreaColor
        Sheet.FlatHeaders = mStandardFlatStyle
        If mStandardSingleLineBorder IsNot Nothing Then
            Sheet.GridLineColor = mStandardSingleLineBorder.Color
        ElseIf mStandardDottedLineBorder IsNot Nothing Then
            Sheet.GridLineColor = mStandardDottedLineBorder.Color
        End If
    End Sub
#End Region

End Class
