Imports System.ComponentModel
Imports ZalteNia.ZalteNia
Imports KPAGlobals.KPAGlobals
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports ZalteNia

Partial Public Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when saving succeeded, and sets PraeparatGespeichert to the same value.
    ''' </summary>
    Private Function PraeparatSpeichern() As Boolean

        Dim IsError As Boolean
        Dim Drow As DataRow
        Dim sModulName As String = "'" & mModuleName & "PraeparatSpeichern'"

        Try


            IsError = False

            Me.Cursor = Cursors.WaitCursor

            Drow = CType(BindingManager.Current, DataRowView).Row

            If CType(Drow("PRT_ID"), Object) IsNot System.DBNull.Value Then
                Drow("PRT_NAME") = mZalteNia.GetPraeparatTypName(CInt(Drow("PRT_ID")))
            End If
            If CType(Drow("GAF_ID"), Object) IsNot System.DBNull.Value Then
                Drow("GAF_NAME") = mZalteNia.GetGalenischeFormName(CInt(Drow("GAF_ID")))
            End If

            If CType(Drow("GAF_ID"), Object) IsNot System.DBNull.Value Then
                Drow("GAF_MD_REQUIRED") = ZalteNia.GetGalenischeMDRequired(CInt(Drow("GAF_ID")))
            End If

            If CType(Drow("THR_ID"), Object) IsNot System.DBNull.Value Then
                Drow("THR_NAME") = ZalteNia.GetTherapierichtungName(CInt(Drow("THR_ID")))
            End If

            If CType(Drow("FBD_ID"), Object) IsNot System.DBNull.Value Then
                Drow("FBD_NUMMER") = ZalteNia.GetFBDNummer(CStr(Drow("FBD_ID")))
            End If

            Drow("PRP_LAST_SAVED") = Now()
            ' PST_ID is tested for Nothing as well as DBNull before the status name lookup.
            If Not (Drow("PST_ID") Is Nothing Or Drow("PST_ID") Is System.DBNull.Value) Then
                Drow("PST_NAME") = ZalteNia.GetPraeparatStatusName(CInt(Drow("PST_ID")))
            End If


            If NeuesPraeparat Then
                ' Bei der ersten Speicherung (also bei Anlegen eines neuen Präparates) 
                ' die Referenz/PRP_ID des Präparates in den anderen Tabellen eintragen,
                ' da diese erst zu diesem Zeitpunkt ermittelt wird.

                If ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").GetChanges IsNot Nothing Then
                    ' Drow is reused as the loop variable here, so from now on the preparation row
                    ' is read again through BindingManager.Position.
                    For Each Drow In ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").Rows
                        If Drow.RowState = DataRowState.Added Then
                            ' Only rows still in Added state get the new PRP_ID. It is read from
                            ' the OFFLINE_PRP row at the binding position, which assumes that
                            ' position matches the row index in the table.
                            Drow("PRP_ID") = mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
                        End If
                    Next
                End If

                If ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").GetChanges IsNot Nothing Then
                    For Each Drow In ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").Rows
                        If Drow.RowState = DataRowState.Added Then
                            Drow("PRP_ID") = mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
                        End If
                    Next
                End If

                If ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").GetChanges IsNot Nothing Then
                    For Each Drow In ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Rows
                        If Drow.RowState = DataRowState.Added Then
                            Drow("PRP_ID") = mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
                        End If
                    Next
                End If

            End If

            ' Commits the pending edit on the preparation row so the save below sees the lookup
            ' names and timestamp written above.
            mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).EndEdit()

            ' On failure all pending changes in the four tables are rejected, not only those of
            ' this preparation.
            If Not mZalteNia.PraeparatSpeichern() Then

                IsError = True

                ' Da das Speichern nicht geklappt hat, alle Änderungen rückgängig machen

                ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").RejectChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").RejectChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").RejectChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").RejectChanges()

                MessageBox.Show(MLString.ml_string(85, "Speichern fehlgeschlagen!"), MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else
                ' Abspeichern erfolgreich, dann die ganzen Änderungen in den jeweiligen Tabellen
                ' auch auf den Original-Tabellen retten.

                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").AcceptChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").AcceptChanges()
                ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").AcceptChanges()

            End If
            ' This runs for a new preparation even when saving failed, because it sits outside the
            ' success branch.
            If NeuesPraeparat Then
                mKPAGlobals.FormatPraeparatMainFormDelegateInvoked.Invoke(False, True)
            End If

        Catch ex As Exception

            IsError = True

            ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").RejectChanges()
            ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").RejectChanges()
            ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").RejectChanges()
            ' A new preparation is removed along with all OFFLINE_PRP changes. For an existing one
            ' only the current edit is cancelled, and changes already committed with EndEdit stay.
            If NeuesPraeparat Then
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
            Else
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).CancelEdit()
            End If

            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & sModulName & vbCrLf & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Me.Cursor = Cursors.Default

        End Try

        PraeparatGespeichert = Not IsError

        ' NeuesPraeparat is cleared whether or not saving succeeded, so a second attempt no longer
        ' copies PRP_ID into added child rows.
        If NeuesPraeparat Then
            NeuesPraeparat = False
        End If

        Return Not IsError

    End Function

    ''' <summary>
    ''' Discards all pending changes in the four tables, including added child rows.
    ''' </summary>
    Private Sub PraeparatRejectChanges()

        mZalteNia.MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
        mZalteNia.MainDataSet.Tables("OFFLINE_ZUS").RejectChanges()
        mZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").RejectChanges()
        mZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").RejectChanges()

    End Sub


#Region "AutoSize..."

    Private mRelationMember As New Dictionary(Of DataGrid, String)

    ''' <summary>
    ''' Merkt sich die Relation von OFFLINE_PRP, über die ein Grid bindet. Mono kann nicht über eine Relation binden,
    ''' solange OFFLINE_PRP keine Zeile hat, und sein Grid scheitert, wenn die Liste zu einem Präparat mit mehr
    ''' Kind-Zeilen wandert: bis FormatForm ein Präparat öffnet (RelationenBinden), zeigt das Grid die Kind-Tabelle.
    ''' </summary>
    Private Sub RelationBinden(ByVal DataGrid As DataGrid, ByVal Member As String)
        mRelationMember(DataGrid) = Member
        DataGrid.DataMember = mZalteNia.MainDataSet.Relations(Member.Split("."c)(1)).ChildTable.TableName
    End Sub

    Private Sub RelationenBinden()
        For Each Eintrag As KeyValuePair(Of DataGrid, String) In mRelationMember
            If Eintrag.Key.DataMember <> Eintrag.Value Then Eintrag.Key.DataMember = Eintrag.Value
        Next
    End Sub

    ''' <summary>
    ''' Bindet ein Grid neu an seine Datenquelle, nachdem seine Spalten neu aufgebaut wurden. Mono
    ''' verbindet Spaltenstile nur beim Binden der Liste mit den Daten, sonst bleibt das Grid leer.
    ''' Es behält auch den Tabellenstil, den es zuerst zeigte: erst neu hinzugefügt gilt der aktuelle.
    ''' </summary>
    Private Sub GridNeuBinden(ByVal DataGrid As DataGrid)
        Dim Quelle As Object = DataGrid.DataSource
        Dim Member As String = DataGrid.DataMember
        Dim Stil As DataGridTableStyle = DataGrid.TableStyles(0)
        DataGrid.TableStyles.Clear()
        DataGrid.TableStyles.Add(Stil)
        DataGrid.DataSource = Nothing
        DataGrid.SetDataBinding(Quelle, Member)
        ' Mono's DataGrid edits a first row that an empty read-only grid does not have when it gets the
        ' focus, unless its list takes no new rows; the form adds rows only to the tables.
        CType(CType(Me.BindingContext(Quelle, Member), CurrencyManager).List, DataView).AllowNew = False
    End Sub

    Public Sub AutoSizeDataGrid(ByVal DataGrid As DataGrid, ByVal ResizeToFitColumnMappingName As String)
        Dim vert_bar As Control
        Dim cs As DataGridColumnStyle
        Dim colnum As Integer = 0
        Dim width As Double
        Dim vert_bar_width As Integer
        Dim border_width As Integer
        Dim client_width As Integer

        'Für jede Spalte die maximale Breite bestimmen
        For Each cs In DataGrid.TableStyles(0).GridColumnStyles
            ' Zero-width columns are hidden and keep their width. colnum still counts them so it
            ' matches the grid column index.
            If cs.Width <> 0 Then
                'Autoresize für die Spalte mit der Methode
                width = GetAutoSizeDataGridCol(DataGrid, cs, colnum, False)
                cs.Width = width
            End If
            colnum = colnum + 1
        Next

        'Wenn angegeben die eine Spalte verbreitert, dass der Grid kein
        'horizontales Scrollen braucht.  Das ist OK, wenn die
        'Tabelle eine ist, die wenige Spalten hat, die teilweise
        'nicht benötigt werden. (z.B. verknüpfte Tabelle)
        If ResizeToFitColumnMappingName <> Nothing Then

            ' Die Breite der vertikalen Scrollbar ermitteln.
            For Each vert_bar In DataGrid.Controls
                If TypeOf vert_bar Is VScrollBar Then
                    If vert_bar.Visible Then
                        vert_bar_width = SystemInformation.VerticalScrollBarWidth
                        Exit For
                    End If
                End If
            Next vert_bar

            ' Ermitteln der Breite des Rahmens.
            Select DataGrid.BorderStyle
                Case BorderStyle.None
                    border_width = 0
                Case BorderStyle.FixedSingle
                    ' Two pixels per side, for both bordered styles.
                    border_width = 2 * 2
                Case BorderStyle.Fixed3D
                    border_width = 2 * 2
            End Select

            ' Ermitteln der Breite des sichtbaren Bereichs 
            ' des DataGrid (ClientSize.Width) ohne vertikale Scrollbar
            ' und dem Datengrid Rahmen abziehen.
            client_width = DataGrid.ClientSize.Width - vert_bar_width - border_width

            Dim explicit_column_width As Integer
            Dim column_to_extend As DataGridColumnStyle = Nothing

            ' Ermitteln der Breite der gesamten columns
            For Each cs In DataGrid.TableStyles(0).GridColumnStyles
                explicit_column_width += cs.Width
                If cs.MappingName = ResizeToFitColumnMappingName Then
                    column_to_extend = cs
                End If
            Next cs

            'Setzt die Spalte auf die Breite, die benötigt wird, so dass
            'das Raster kein horizontales Rollen braucht.
            If explicit_column_width < client_width AndAlso column_to_extend IsNot Nothing Then
                'Maximal soviel erweitern, dass es in den sichtbaren
                'Bereich passt, ohne horizontales Scrolling zu brauchen.
                column_to_extend.Width += (client_width - explicit_column_width)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The width is the widest of the header and all cell texts, plus 10 pixels of padding. On an
    ''' error a message is shown and 0 is returned.
    ''' </summary>
    Public Function GetAutoSizeDataGridCol(ByVal DataGrid As DataGrid, ByVal ColumnStyle As DataGridColumnStyle, ByVal ColIndex As Integer, ByVal DoubleAsDefaultDisplay As Boolean) As Double

        Dim MethodeName As String = "'" & mModuleName & "GetAutoSizeDataGrid'"

        Try

            With DataGrid

                ' get the column's width
                Dim cmA As CurrencyManager = CType(Me.BindingContext(DataGrid.DataSource, DataGrid.DataMember), CurrencyManager)
                Using g As Graphics = Graphics.FromHwnd(DataGrid.Handle), sf As New StringFormat(StringFormat.GenericTypographic)
                    Dim col_width As Double
                    ' The 500-pixel layout width makes longer text wrap, so a measured width stays at
                    ' about 500 or less.
                    Dim total_width As SizeF = g.MeasureString(ColumnStyle.HeaderText, DataGrid.Font, 500, sf)
                    col_width = total_width.Width

                    Dim row As Integer
                    Dim txt As String
                    For row = 0 To cmA.List.Count - 1
                        ' Nothing and DBNull cells add no width.
                        If Not (CType(DataGrid(row, ColIndex), Object) Is Nothing Or CType(DataGrid(row, ColIndex), Object) Is System.DBNull.Value) Then
                            If DataGrid(row, ColIndex).GetType.ToString = "System.Double" Then
                                If Not DoubleAsDefaultDisplay Then
                                    ' Doubles are measured without trailing zeros and with up to 31
                                    ' decimals, unless DoubleAsDefaultDisplay asks for the plain
                                    ' string conversion.
                                    txt = Format(CType(DataGrid(row, ColIndex), Double), "0.###############################")
                                Else
                                    txt = CType(DataGrid(row, ColIndex), String)
                                End If
                            Else
                                txt = CType(DataGrid(row, ColIndex), String)
                            End If
                            total_width = g.MeasureString(txt, DataGrid.Font, 500, _
                                sf)
                            If total_width.Width > col_width Then _
                                col_width = total_width.Width
                        End If
                    Next row
                    col_width += 10
                    Return col_width
                End Using

            End With

        Catch ex As Exception

            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodeName & vbCrLf & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Function

#End Region


    Private Sub ZusammensetzungGrid_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles ZusammensetzungGrid.Navigate

    End Sub

    Private Sub TherapierichtungComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles TherapierichtungComboBox.SelectionChangeCommitted
        HideShowPlants()
    End Sub

    Private Sub HideShowPlants()
        Try
            ' Einmischung der Pflanzenteile ab Therapierichtung abhängig.
            ' Also ausblenden, wenn "intern" gewählt wird.

            Dim SelValue As Object
            SelValue = TherapierichtungComboBox.SelectedValue
            If Einzelmittel Then
                ' The plant part fields show only when the selected therapy direction id is 12,
                ' and only for Einzelmittel. Otherwise their visibility is left as it is.
                If CInt(SelValue) = 12 Then
                    PflanzenteilLabelDesc.Visible = True
                    PflanzenteilLabel.Visible = True
                Else
                    PflanzenteilLabelDesc.Visible = False
                    PflanzenteilLabel.Visible = False
                End If
            End If

            ' Doppelte Stoffe in der Zusammensetzung unterdrücken (#20446)
            FormatZusammensetzungGrid()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Enable_StoffeBearbeitenInnerPanel()
        StoffeBearbeitenInnerPanel.Enabled = True


        ' The panel is enabled first and then disabled by the rules below. In read-only mode it is
        ' always disabled.
        If Not Me.ReadOnlyModus Then
            ' LOI/4050, in Verbindung mit ILOI/4784:
            ' Ohne 'Sachliche Bezeichnung' bzw. 'Stoffname' bleibt
            ' das Bearbeiten der Stoffe gesperrt.
            If SachbezeichnungTextBox.Enabled And SachbezeichnungTextBox.Text = Nothing Then
                StoffeBearbeitenInnerPanel.Enabled = False
            End If
            ' LOI/4063, in Verbindung mit ILOI/4782:
            If StoffnamePanel.Visible And StoffnameTextBox.Enabled And StoffnameTextBox.Text = Nothing Then
                StoffeBearbeitenInnerPanel.Enabled = False
            End If
        Else
            ' LOI/4050, in Verbindung mit ILOI/4784:
            ' Readonly hat immer ein disable zur Folge!
            StoffeBearbeitenInnerPanel.Enabled = False

        End If

    End Sub

    Private Sub Adjust_Offline_Praep_GFS()
        ' Galenische Formen immer löschen

        Dim TherapieID As Integer = CType(TherapierichtungComboBox.SelectedValue, Integer)
        Dim GAF As Integer = CType(GalenischeFormComboBox.SelectedValue, Integer)
        ' Nothing is deleted unless a preparation id exists and a galenic form with an id above 0
        ' is selected.
        If PRP_ID IsNot Nothing AndAlso GAF > 0 Then

            Dim dr() As DataRow

            ' Single quotes are doubled so the id stays a valid string literal in the Select
            ' filter expression.
            dr = ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & PRP_ID.Replace("'", "''") & "'")

            For i = 0 To dr.Length - 1
                ' Deleting an Added row removes it from the table. Other rows stay marked Deleted
                ' until changes are accepted or rejected.
                dr(i).Delete()
            Next

        End If
    End Sub

    Private Sub Delete_Stoff()
        Dim dr As DataRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)
        If Not TherapierichtungComboBox.SelectedValue Is Nothing Then
            dr.BeginEdit()
            ' Errors while clearing are swallowed and EndEdit still runs, so a partly cleared row
            ' is committed.
            Try
                dr("STF_ID") = Nothing
                dr("STB_NAME") = Nothing
                dr("PRP_SACHBEZ") = Nothing
            Catch ex As Exception

            End Try

            dr.EndEdit()
            ' Mono does not refresh the bound text boxes from a row written directly.
            StoffnameTextBox.DataBindings("Text").ReadValue()
            SachbezeichnungTextBox.DataBindings("Text").ReadValue()
        End If
    End Sub

    Private Sub TherapierichtungComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TherapierichtungComboBox.SelectedValueChanged
        Dim thrId As Integer
        Dim dr As DataRow
        Dim drID As Integer
        Dim bChanged As Boolean = False

        ' Reacts only in the Stoffe main mode, and all errors are swallowed.
        If KPAGlobals.MainMode = MainModeEnumeration.Stoffe Then
            Try

                thrId = CType(TherapierichtungComboBox.SelectedValue, Integer)

                dr = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)

                If dr("THR_ID") IsNot System.DBNull.Value Then
                    drID = CType(dr("THR_ID"), Integer)
                    ' Dependent data is reset only for a new preparation, or when a selected id
                    ' above 0 differs from the stored direction. A DBNull THR_ID on an existing
                    ' preparation counts as no change.
                    If (thrId > 0 And drID <> thrId) Or NeuesPraeparat Then
                        bChanged = True
                    End If

                End If
                If NeuesPraeparat Then bChanged = True
                If bChanged Then

                    dr.BeginEdit()
                    dr("THR_ID") = thrId
                    dr.EndEdit()

                    ' Order matters here. The substance is cleared and the old galenic form rows
                    ' are deleted while the combo box still holds the old form. Only then are the
                    ' available forms refreshed.
                    Delete_Stoff()
                    Adjust_Offline_Praep_GFS()
                    adjustAvailableGalenicForm()
                    UpdateVerfuegbareGAF()

                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Every text change rechecks whether substance editing may be enabled.
    ''' </summary>
    Private Sub SachbezeichnungTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SachbezeichnungTextBox.TextChanged
        Enable_StoffeBearbeitenInnerPanel()
    End Sub


End Class
