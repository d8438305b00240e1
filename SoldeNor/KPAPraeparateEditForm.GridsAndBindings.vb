' This partial form class builds the DataGrid column layouts for the composition grid and the two
' galenic-form grids, works out which galenic forms and master dossiers can still be added, and
' binds the form's controls to mZalteNia.MainDataSet. DoDataBindings attaches text boxes, combo
' boxes and grids to OFFLINE_PRP and its relations, so they all follow the current product row.
' The Format methods rebuild a grid's first table style, then call GridNeuBinden and
' AutoSizeDataGrid. UpdateVerfuegbareGAF and UpdateVerfuegbareMDO read the rows that the bound
' grids currently show and remove them from a copy of the source table. That makes them depend on
' DoDataBindings having set those grids' DataSource and DataMember. The therapy-direction and
' galenic-form combo box selections decide which galenic forms are offered.
Imports ZalteNia
Imports KPAGlobals

Partial Public Class KPAPraeparateEditForm

  Inherits System.Windows.Forms.Form




#Region "Formatierung der Grids"

  ''' <summary>
  '''   Formatierung der Zusammensetzung des Präparates
  ''' </summary>
  ''' <remarks>Die GAF wird gesondert behandelt</remarks>
  Private Sub FormatZusammensetzungGrid()

    Dim columnStyle As DataGridColumnStyle
    ' TableStyles(0) assumes the grid already has at least one table style; indexing an empty
    ' collection throws here.
    Dim zus_grid As DataGridTableStyle = ZusammensetzungGrid.TableStyles(0)

    ' Clearing first lets the method run again, for example after Einzelmittel or the therapy
    ' direction changes, without stacking duplicate column styles.
    zus_grid.GridColumnStyles.Clear()

    ' ZUS_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    ' The order of the Add calls sets the on-screen column order. ID columns are still mapped here
    ' and hidden later with width 0, so the first loop can treat every column by name.
    columnStyle.MappingName = "ZUS_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' PRP_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "PRP_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' STF_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "STF_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' STB_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "STB_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' STF_PFLANZENTEILE
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "STF_PFLANZENTEIL"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' STF_MD_REQUIRED ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "STF_MD_REQUIRED"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' POT_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "POT_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' POT_CODE
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "POT_CODE"
    columnStyle.Alignment = HorizontalAlignment.Center
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' ZUS_POT_HOEHE
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUS_POT_HOEHE"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' ZUS_MENGE
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUS_MENGE"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' ZUE_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUE_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' ZUE_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUE_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' QUA_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "QUA_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' QUA_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "QUA_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' HVF_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "HVF_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' HVF_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "HVF_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)
    '' HVF_MD_REQUIRED ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "HVF_MD_REQUIRED"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' ZUS_PRAEZIS
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUS_PRAEZIS"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' ZUS_PRAEZIS_2
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "ZUS_PRAEZIS_2"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' STF_TSE_FORM ausblenden. nur zum Bedruck der Koordinationsansicht
    Dim BoolColumnStyle As New DataGridBoolColumn()
    ' TrueValue and FalseValue are Short because the bool column compares cell values with Equals;
    ' an Integer 1 would not equal CShort(1) and would not show as checked.
    BoolColumnStyle.TrueValue = CShort(1)
    BoolColumnStyle.FalseValue = CShort(0)
    ' With AllowNull False the check box has only two states, so the column cannot be set back to
    ' DBNull through the grid.
    BoolColumnStyle.AllowNull = False
    BoolColumnStyle.MappingName = "STF_TSE_FORM"
    zus_grid.GridColumnStyles.Add(BoolColumnStyle)

    ' STS_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "STS_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' THR_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "THR_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' THR_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "THR_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' Second pass over every added style: hidden columns get width 0, and visible ones get a
    ' localized header, width and empty null text. A style whose name matches no case keeps its
    ' defaults.
    For Each columnStyle In zus_grid.GridColumnStyles
      Select Case columnStyle.MappingName
        Case "ZUS_ID", "PRP_ID", "POT_ID", "QUA_ID"
          ' Spalte ausblenden.
          columnStyle.Width = 0
        Case "HVF_ID"
          ' HVF_ID ausblenden.
          columnStyle.Width = 0
        Case "HVF_MD_REQUIRED"
          ' HVF_MD_REQUIRED ausblenden.
          columnStyle.Width = 0
        Case "STF_ID"
          ' STF_ID ausblenden.
          columnStyle.Width = 0
        Case "STF_MD_REQUIRED"
          columnStyle.Width = 0
        Case "STS_NAME"
          columnStyle.Width = 0
        Case "THR_ID"
          ' Spalte ausblenden.
          columnStyle.Width = 0
        Case "THR_NAME"
          ' Spalte ausblenden.
          columnStyle.Width = 0
        Case "ZUE_ID"
          '  Zuegnischalt ID ausblenden.
          columnStyle.Width = 0
        Case "ZUS_POT_HOEHE"
          ' Spaltenüberschrift ändern! Tiefste Potenz bei Einzelmittel
          If Me.Einzelmittel Then

            columnStyle.HeaderText = MLString.ml_string(104, "Tiefste Potenz")

          Else

            columnStyle.HeaderText = MLString.ml_string(127, "Potenzhöhe")

          End If

          ' The cast succeeds only if the style is a DataGridTextBoxColumn. The format drops
          ' trailing zeros, so 6 shows as "6" and 1.500 as "1.5", with up to 31 decimals kept.
          CType(columnStyle, DataGridTextBoxColumn).Format = "0.###############################"
          columnStyle.Alignment = HorizontalAlignment.Center
          columnStyle.Width = 90
          ' Setting NullText replaces the grid's default "(null)" text, so DBNull cells appear
          ' blank.
          columnStyle.NullText = Nothing
        Case "ZUS_MENGE"
          ' For a single remedy, quantity and unit (next case) are both hidden with width 0;
          ' otherwise they get their headers and widths.
          If Me.Einzelmittel Then

            columnStyle.Width = 0

          Else

            columnStyle.HeaderText = MLString.ml_string(111, "Menge")
            columnStyle.Alignment = HorizontalAlignment.Center
            columnStyle.Width = 50
            columnStyle.NullText = Nothing

          End If
        Case "ZUE_NAME"
          If Me.Einzelmittel Then

            columnStyle.Width = 0

          Else

            columnStyle.HeaderText = MLString.ml_string(112, "Einheit")
            columnStyle.Width = 70
            columnStyle.NullText = Nothing

          End If
          ' Alignment is set after the If, so it applies whether the unit column is hidden or
          ' shown.
          columnStyle.Alignment = HorizontalAlignment.Center
        Case "ZUS_PRAEZIS_2"
          columnStyle.HeaderText = MLString.ml_string(121, "Präzisierung Herstellvorschrift")
          columnStyle.Width = 120
          columnStyle.NullText = Nothing
        Case "ZUS_PRAEZIS"
          columnStyle.HeaderText = MLString.ml_string(159, "Präzisierung Ausgangsstoff")
          columnStyle.Width = 120
          columnStyle.NullText = Nothing
        Case "POT_CODE"
          columnStyle.HeaderText = MLString.ml_string(113, "Potenzierungsart")
          columnStyle.Width = 130
          columnStyle.NullText = Nothing
        Case "QUA_NAME"
          columnStyle.HeaderText = MLString.ml_string(117, "Quellenangabe")
          columnStyle.Width = 160
          columnStyle.NullText = Nothing
        Case "STB_NAME"
          columnStyle.HeaderText = MLString.ml_string(79, "Stoffname")
          columnStyle.Width = 130
          columnStyle.NullText = Nothing
        Case "STF_PFLANZENTEIL"

          ' If SelectedValue cannot be converted by CInt (for example DBNull), the exception is
          ' swallowed and this column keeps its default header and width.
          Try
            ' The plant-part column is shown only when the selected therapy direction value equals
            ' 12. Any other value hides it with an empty header.
            If CInt(Me.TherapierichtungComboBox.SelectedValue) = 12 Then
              columnStyle.HeaderText = MLString.ml_string(161, "Pflanzenteil")
              columnStyle.Width = 130
              columnStyle.NullText = Nothing
            Else
              columnStyle.HeaderText = ""
              columnStyle.Width = 0
              columnStyle.NullText = Nothing
            End If

          Catch ex As Exception

          End Try


        Case "STF_TSE_FORM" 'nur zu Bedruck der Koordinationsansicht
          columnStyle.HeaderText = MLString.ml_string(118, "TSE Formular notwendig")
          columnStyle.Width = 130
          columnStyle.NullText = Nothing

        Case "HVF_NAME"
          columnStyle.HeaderText = MLString.ml_string(114, "Herstellvorschrift")
          columnStyle.Width = 140
          columnStyle.NullText = Nothing
      End Select
    Next columnStyle
    ' Spaltenbreite automatisch setzten.
    GridNeuBinden(Me.ZusammensetzungGrid)
    ' GridNeuBinden runs only after all styles are built. AutoSizeDataGrid receives "ZUS_PRAEZIS"
    ' as its column argument.
    AutoSizeDataGrid(Me.ZusammensetzungGrid, "ZUS_PRAEZIS")

  End Sub

  ''' <summary>
  '''   Formatierung der zugeordneten galenischen Formen des Präparates
  ''' </summary>
  Private Sub FormatGalenischeFormGrid()

    Dim columnStyle As DataGridColumnStyle
    ' Same rebuild pattern as the composition grid, but for the product's assigned galenic forms,
    ' with headers hidden and a single border.
    Dim zus_grid As DataGridTableStyle = GAFPraezGrid.TableStyles(0)

    zus_grid.GridColumnStyles.Clear()
    zus_grid.ColumnHeadersVisible = False
    zus_grid.DataGrid.BorderStyle = BorderStyle.FixedSingle

    ' GAF_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' GAF_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)

    ' GAF_MD_REQUIRED
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_MD_REQUIRED"
    zus_grid.GridColumnStyles.Add(columnStyle)

    For Each columnStyle In zus_grid.GridColumnStyles
      Select Case columnStyle.MappingName
        Case "PRP_GAF_ID", "PRP_ID", "GAF_ID", "GAF_MD_REQUIRED", "GAF_ID_PARENT"
          ' Spalte ausblenden.
          columnStyle.Width = 0
        Case "GAF_NAME"
          columnStyle.HeaderText = MLString.ml_string(119, "Präz. gal. Form")
          ' The name column is given the full grid width, so the one visible column fills the
          ' grid.
          columnStyle.Width = Me.GAFPraezGrid.Width
      End Select
    Next columnStyle

    ' Spaltenbreite automatisch setzten.
    GridNeuBinden(Me.GAFPraezGrid)
    AutoSizeDataGrid(Me.GAFPraezGrid, "GAF_NAME")

  End Sub

  ''' <summary>
  '''   Formatierung der verfügbaren galenischen Formen für Therapierichtung und die auf dieser beruhende
  '''   Galenische Form des Präparates
  ''' </summary>
  Private Sub FormatVerfuegbareGalenischeFormGrid()

    Dim columnStyle As DataGridColumnStyle
    ' The available-forms grid is laid out like the assigned one, but with no border and no header
    ' text on its name column.
    Dim zus_grid As DataGridTableStyle = GAFVerfuegbarePraezGrid.TableStyles(0)

    zus_grid.ColumnHeadersVisible = False
    zus_grid.DataGrid.BorderStyle = BorderStyle.None

    zus_grid.GridColumnStyles.Clear()

    ' GAF_ID ausblenden.
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_ID"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' GAF_NAME
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_NAME"
    zus_grid.GridColumnStyles.Add(columnStyle)
    ' GAF_MD_REQUIRED
    columnStyle = New DataGridNoActiveCellColumn
    columnStyle.MappingName = "GAF_MD_REQUIRED"
    zus_grid.GridColumnStyles.Add(columnStyle)

    For Each columnStyle In zus_grid.GridColumnStyles
      Select Case columnStyle.MappingName
        Case "GAF_ID", "GAF_MD_REQUIRED"
          ' Spalte ausblenden.
          columnStyle.Width = 0
        Case "GAF_NAME"
          ' As in FormatGalenischeFormGrid, the only visible column takes the whole grid width.
          columnStyle.Width = Me.GAFVerfuegbarePraezGrid.Width
      End Select
    Next columnStyle

    ' Spaltenbreite automatisch setzten.
    GridNeuBinden(Me.GAFVerfuegbarePraezGrid)
    ' The grid is rebound and sized after the styles are replaced, matching the other two format
    ' methods.
    AutoSizeDataGrid(Me.GAFVerfuegbarePraezGrid, "GAF_NAME")

  End Sub

#End Region

#Region "GAF Hilfsfunktionen / Methoden"

  ''' <summary>
  ''' Builds the list of galenic-form precisions still available. It fetches those for the selected
  ''' therapy direction and galenic form, copies them, and drops every GAF_ID already assigned.
  ''' Example: if the fetch returns IDs 3, 5 and 8 and 5 is assigned, the available grid shows 3 and
  ''' 8.
  ''' </summary>
  Private Sub UpdateVerfuegbareGAF()

    Dim data_table_gaf As DataTable
    Dim data_row_view_gaf As DataRowView
    Dim data_row_gaf As DataRow
    Dim data_row_list _
     As DataRow()

    Dim i, GafIDInt As Integer

    Dim wi_gruppe As Integer = CType(TherapierichtungComboBox.SelectedValue, Integer)
    ' CType of a missing selection (Nothing) gives 0, which is then passed as "0" to
    ' GetGalenischeFormPraezierung.
    GafIDInt = CType(GalenischeFormComboBox.SelectedValue, Integer)

    ' Tabelle kopieren, da die Veränderungen auch in der Ursprungstabelle gemacht werden.
    data_table_gaf = mZalteNia.GetGalenischeFormPraezierung(wi_gruppe.ToString, GafIDInt.ToString).Copy

    ' Aus dieser Tabelle die galenischen Formen entfernen, die dem Präparat bereits zugewiesen wurden.
    Dim oTmp As CurrencyManager = CType(Me.BindingContext(Me.GAFPraezGrid.DataSource, Me.GAFPraezGrid.DataMember), CurrencyManager)
    ' The CurrencyManager for the assigned grid's DataSource and DataMember gives the rows that
    ' grid currently lists, so only forms shown there are removed from the copy.
    For i = 0 To oTmp.List.Count - 1

      data_row_view_gaf = CType(oTmp.List(i), DataRowView)
      data_row_gaf = data_row_view_gaf.Row

      ' Only the first row matching each GAF_ID is removed; if the copy held the same ID twice,
      ' the second copy stays available.
      data_row_list = data_table_gaf.Select("GAF_ID = " & CType(data_row_gaf("GAF_ID"), Integer).ToString)
      If data_row_list.Length > 0 Then
        ' diese GAF verbergen.
        data_table_gaf.Rows.Remove(data_row_list(0))
      End If

    Next i

    ' Alle DataBindings der Grids GAFPraezGrid aufheben.
    Me.GAFPraezGrid.DataBindings.Clear()
    ' kopierte Tabelle setzten.
    Me.GAFVerfuegbarePraezGrid.DataSource = data_table_gaf

    For i = 0 To data_table_gaf.Rows.Count - 1
      ' Every row of the newly bound table is unselected, so no row appears highlighted after the
      ' source changes.
      Me.GAFVerfuegbarePraezGrid.UnSelect(i)
    Next

  End Sub

  ''' <summary>
  ''' Limits the galenic-form combo box to the forms whose GAF_THR_ID matches the selected therapy
  ''' direction.
  ''' </summary>
  Private Sub adjustAvailableGalenicForm()
    Dim intTherapieRichtung As Integer

    ' Current Therapierichtung.
    intTherapieRichtung = CType(TherapierichtungComboBox.SelectedValue, Integer)

    ' Update der galenischen Form
    ' Datasource ist nur so anzusprechen, weil einmal als Dataview bzw in Form als Datatable
    Dim dv As DataView = CType(Nothing, DataView)
    dv = New DataView(mZalteNia.MainDataSet.Tables("GALENISCHEFORMPARENT"))
    Dim dt As DataTable

    ' An Integer is boxed to a non-null object, so this test passes for every value, including 0
    ' when no direction is selected. For direction 3 the filter reads "GAF_THR_ID = 3".
    If Not IsNothing(intTherapieRichtung) Then

      Dim strFilter As String = "GAF_THR_ID = " & CStr(intTherapieRichtung)
      dv.RowFilter = strFilter

    End If

    ' ToTable makes an independent snapshot, so later changes to GALENISCHEFORMPARENT reach the
    ' combo box only when this method runs again.
    dt = dv.ToTable

    '' Liste der galenischen Formen nach Therapierichtung filtern.
    GalenischeFormComboBox.DataSource = dt


  End Sub



  ''' <summary>
  '''   Galenische MDO Tabelle updaten
  ''' </summary>
  Private Sub UpdateVerfuegbareMDO()

    ' Fills the master-dossier picker on MDOHinzufuegenForm with the dossiers of the product's
    ' company base dossier that are not yet assigned.
    Dim data_table_mdo As DataTable
    Dim data_row_view_mdo As DataRowView
    Dim data_row_mdo As DataRow
    Dim data_row_list _
     As DataRow()
    Dim i As Integer

    ' Die FBDID des Produktes ermitteln - wird für die Datastore benötigt um Informationen zu holen.
    Dim o As Object = Me.ZalteNia.GetPraeparatFBDID(Me.PRP_ID)

    ' If the product has no FBD_ID (DBNull), nothing is changed and the picker keeps its previous
    ' data source.
    If o IsNot DBNull.Value Then

      ' Ermittelte FBD_ID als String.
      Dim pFirmenbasisdossierID As String = CStr(o)

      ' Tabelle kopieren, da die Veränderungen auch in der Ursprungstabelle gemacht werden.
      data_table_mdo = mZalteNia.MainDataSet.Tables("OFFLINE_MDO").Clone

      ' FBD_ID is compared as a quoted string literal, so the value from GetPraeparatFBDID is
      ' matched as text.
      data_row_list = mZalteNia.MainDataSet.Tables("OFFLINE_MDO").Select("FBD_ID = '" & pFirmenbasisdossierID & "'")

      ' Clone copied only the schema, so each matching row is copied value by value into a new row
      ' of the clone. Indexes match because Clone keeps the column order.
      For Each data_row_mdo In data_row_list
        Dim data_row_temp As DataRow = data_table_mdo.NewRow()
        For i = 0 To data_row_mdo.ItemArray.Length - 1
          data_row_temp(i) = data_row_mdo(i)
        Next i
        data_table_mdo.Rows.Add(data_row_temp)
      Next data_row_mdo

      ' Aus dieser Tabelle die Daten der MDO's entfernen, die. dieser FBD
      ' bereits zugewiesen wurden.

      Dim oTmp As CurrencyManager = CType(Me.BindingContext(Me.ZugeordneteMDGrid.DataSource, Me.ZugeordneteMDGrid.DataMember), CurrencyManager)
      ' Walks the rows the assigned master-dossier grid currently shows. That list comes from the
      ' relation bound in DoDataBindings, so only the current product's dossiers are excluded.
      For i = 0 To oTmp.List.Count - 1

        data_row_view_mdo = CType(oTmp.List(i), DataRowView)
        data_row_mdo = data_row_view_mdo.Row

        ' MDO_ID is matched as a quoted string, and only the first matching copy is removed.
        data_row_list = data_table_mdo.Select("MDO_ID = '" & CStr(data_row_mdo("MDO_ID")) & "'")
        If data_row_list.Length > 0 Then
          ' diese MD verbergen.
          data_table_mdo.Rows.Remove(data_row_list(0))
        End If

      Next i

      ' Alle DataBindings des MasterdossierSpread aufheben.
      CType(Me.MDOHinzufuegenForm.MasterdossierSpread, Control).DataBindings.Clear()
      ' kopierte Tabelle setzten.
      Me.MDOHinzufuegenForm.MasterdossierSpread.DataSource = data_table_mdo

    End If

  End Sub


#End Region




  ''' <summary>
  '''   Bindet alle Steuerelemente auf dem Tabreiter Präparatename.
  ''' </summary>
  ''' <returns>True, wenn kein fehler, sonst false</returns>
  Public Function DoDataBindings() As Boolean

    ' Starts as False and is set only in the Catch block, so the return value is True unless a
    ' binding step threw.
    Dim errorOccured As Boolean = False
    Dim currentMethod As String = CStr("'" & mModuleName & "DoDataBindings'")

    Try


      '' -- Präparatenamen-Tabreiter --
      CType(Me.StoffnameTextBox, Control).DataBindings.Clear()
      Me.StoffnameTextBox.DataSource = mZalteNia.MainDataSet.Tables("OFFLINE_PRP")
      ' Every control is bound to MainDataSet with a path starting at "OFFLINE_PRP". They
      ' therefore share one CurrencyManager and all move together to the current product row.
      CType(Me.StoffnameTextBox, Control).DataBindings.Add("Text", mZalteNia.MainDataSet, "OFFLINE_PRP.STB_NAME")

      CType(Me.SachbezeichnungTextBox, Control).DataBindings.Clear()
      Me.SachbezeichnungTextBox.DataSource = mZalteNia.MainDataSet.Tables("OFFLINE_PRP")
      CType(Me.SachbezeichnungTextBox, Control).DataBindings.Add("Text", mZalteNia.MainDataSet, "OFFLINE_PRP.PRP_SACHBEZ")

      CType(Me.ArtikelNummerTextBox, Control).DataBindings.Clear()
      Me.ArtikelNummerTextBox.DataSource = mZalteNia.MainDataSet.Tables("OFFLINE_PRP")
      CType(Me.ArtikelNummerTextBox, Control).DataBindings.Add("Text", mZalteNia.MainDataSet, "OFFLINE_PRP.PRP_ART_NR")


      Me.FirmenbasisDossierComboBox.DataBindings.Clear()
      Me.FirmenbasisDossierComboBox.DataSource = mZalteNia.MainDataSet.Tables("OFFLINE_FBD")
      Me.FirmenbasisDossierComboBox.DisplayMember = "FBD_NUMMER"
      Me.FirmenbasisDossierComboBox.ValueMember = "FBD_ID"
      ' DataSource, DisplayMember and ValueMember are set before the SelectedValue binding. A
      ' choice in the list writes FBD_ID back into the current OFFLINE_PRP row.
      Me.FirmenbasisDossierComboBox.DataBindings.Add("SelectedValue", mZalteNia.MainDataSet, "OFFLINE_PRP.FBD_ID")


      Me.GalenischeFormComboBox.DataBindings.Clear()
      ' Datasource ist nur so anzusprechen, weil einmal Dataview bzw in Form als Datatable
      Me.GalenischeFormComboBox.DataSource = mZalteNia.MainDataSet.Tables("GALENISCHEFORMPARENT")
      Me.GalenischeFormComboBox.DisplayMember = "GAF_NAME"
      Me.GalenischeFormComboBox.ValueMember = "GAF_ID"
      ' The galenic-form selection is bound to OFFLINE_PRP.GAF_ID. adjustAvailableGalenicForm
      ' later replaces this combo box's DataSource with a filtered copy but leaves the binding in
      ' place.
      Me.GalenischeFormComboBox.DataBindings.Add("SelectedValue", mZalteNia.MainDataSet, "OFFLINE_PRP.GAF_ID")

      ' -- Welche TR hat das Produkt --
      Me.TherapierichtungComboBox.DataBindings.Clear()
      ' Datasource ist nur so anzusprechen, weil einmal Dataview bzw in Form als Datatable
      Me.TherapierichtungComboBox.DataSource = mZalteNia.MainDataSet.Tables("THERAPIE_RICHTUNG")
      Me.TherapierichtungComboBox.DisplayMember = "THR_NAME"
      Me.TherapierichtungComboBox.ValueMember = "THR_ID"
      ' The therapy-direction value bound here is the one read by adjustAvailableGalenicForm,
      ' UpdateVerfuegbareGAF and the plant-part rule in FormatZusammensetzungGrid.
      Me.TherapierichtungComboBox.DataBindings.Add("SelectedValue", mZalteNia.MainDataSet, "OFFLINE_PRP.THR_ID")



      ' -- Masterdossier-Tabreiter --
      ' Alle zugeordneten und notwendigen Einträge sollen angezeigt werden.

      ' Alle DataBindings des Grids ZugeordneteMDGrid aufheben.
      Me.ZugeordneteMDGrid.DataBindings.Clear()
      Me.ZugeordneteMDGrid.DataSource = mZalteNia.MainDataSet
      ' The path goes through the PRAEPARAT_MASTERDOSSIER relation of OFFLINE_PRP.
      ' UpdateVerfuegbareMDO reads this grid's binding to find the dossiers already assigned.
      RelationBinden(Me.ZugeordneteMDGrid, "OFFLINE_PRP.PRAEPARAT_MASTERDOSSIER")

      ' Alle DataBindings des Grids NotwendigeMDGrid aufheben.
      Me.NotwendigeMDGrid.DataBindings.Clear()
      ' Notwendige MD's einsetzen
      Me.NotwendigeMDGrid.DataSource = mZalteNia.MainDataSet
      ' NOTWENDIGEMDO is bound as a plain table member, with no relation path from OFFLINE_PRP.
      Me.NotwendigeMDGrid.DataMember = "NOTWENDIGEMDO"

      ' -- Zusammensetzung-Tabreiter --
      ' Alle DataBindings des Grids ZusammensetzungGrid aufheben.
      Me.ZusammensetzungGrid.DataBindings.Clear()
      Me.ZusammensetzungGrid.DataSource = mZalteNia.MainDataSet
      ' The composition grid follows the PRAEPARAT_ZUSAMMENSETZUNG relation.
      ' FormatZusammensetzungGrid styles the columns this binding supplies.
      RelationBinden(Me.ZusammensetzungGrid, "OFFLINE_PRP.PRAEPARAT_ZUSAMMENSETZUNG")


      ' --Galenische Formen--
      ' Alle DataBindings des Grids GAFPraezGrid aufheben.
      Me.GAFPraezGrid.DataBindings.Clear()
      Me.GAFPraezGrid.DataSource = mZalteNia.MainDataSet
      ' UpdateVerfuegbareGAF reads this relation binding to know which galenic forms the current
      ' product already has.
      RelationBinden(Me.GAFPraezGrid, "OFFLINE_PRP.PRAEPARAT_GAFPRAEZISIERUNG")


      ' -- Verfügbare galenische Formen --


      ' Alle DataBindings des Grids GAFVerfuegbarePraezGrid aufheben.
      Me.GAFVerfuegbarePraezGrid.DataBindings.Clear()
      Me.GAFVerfuegbarePraezGrid.DataSource = Me.ZalteNia.MainDataSet
      ' The available grid starts on the full GALENISCHEFORMPRAEZ table. UpdateVerfuegbareGAF
      ' later replaces that with a filtered copy.
      Me.GAFVerfuegbarePraezGrid.DataMember = "GALENISCHEFORMPRAEZ"

    Catch ex As Exception

      errorOccured = True
      ' Any exception skips the rest of the bindings, shows the method name and exception message,
      ' and makes the function return False.
      MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & currentMethod & vbNewLine & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Try

    Return Not errorOccured

  End Function

  ''' <summary>
  ''' Puts the galenic-form section back into display mode: the available-forms panel and the accept
  ''' button are hidden, and the edit button is shown. ShowGAF toggles the precision panel and sets
  ''' a right padding of 8 or 0 on the required-dossier panel to match.
  ''' </summary>
  Private Sub ShowGAFPraezisierung(ByVal ShowGAF As Boolean)
    Me.GAFVerfuegbareMainPanel.Visible = False
    Me.GAFBearbeitenButton.Visible = True
    Me.GAFUebernehmenButton.Visible = False
    If ShowGAF Then
      Me.GAFPraezMainPanel.Visible = True
      Me.NotwendigeMDMainPanel.DockPadding.Right = 8
    Else
      Me.GAFPraezMainPanel.Visible = False
      Me.NotwendigeMDMainPanel.DockPadding.Right = 0
    End If
  End Sub

End Class
