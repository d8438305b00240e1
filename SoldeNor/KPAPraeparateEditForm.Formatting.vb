' Formats and drives the edit form for one preparation row of the OFFLINE_PRP table, whose
' position is tracked by BindingManager. FormatForm sets the title, the panels, the buttons and
' the grids from the flags ReadOnlyModus, NeuesPraeparat, Einzelmittel and PraeparatFreigegeben,
' and from whether the composition grid has rows. Its last steps build the column styles of the
' two master dossier grids. The event handlers keep the form consistent after that. Changing the
' company base dossier combo removes master dossier links that belong to another dossier and
' commits the choice to the row. The flag mFBDBekannt is shared by that handler and FormatForm,
' and together they decide whether MDBearbeitenPanel is enabled.
Imports System.Windows.Forms
Imports ZalteNia

Partial Public Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid of the master dossiers assigned to the preparation. FormatMasterdossierGrid rebuilds
    ''' its first table style, and the splitter handler resizes its MDO_BESCHREIB column.
    ''' </summary>
    Public WithEvents ZugeordneteMDGrid As System.Windows.Forms.DataGrid

#Region " Global Vars on Form Level "

    ' Strings for MultiLanguageSupport


#End Region 'Global Vars on Form Level


    ''' <summary>
    ''' Every text change re-evaluates the inner panel's enabled state. For single-substance
    ''' preparations it also reads STF_ID from the current bound row and shows that substance's
    ''' plant part.
    ''' </summary>
    Private Sub StoffnameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffnameTextBox.TextChanged
        Enable_StoffeBearbeitenInnerPanel()

        If Einzelmittel Then
            Dim mStoffID As Object = CType(BindingManager.Current, DataRowView).Row("STF_ID")

            ' And does not short-circuit, so both tests always run. IsDBNull of Nothing returns
            ' False, so a missing ID simply leaves the label unchanged.
            If Not mStoffID Is Nothing And Not IsDBNull(mStoffID) Then
                Dim mStoffText As String = CType(mStoffID, String)

                Me.PflanzenteilLabel.Text = Me.ZalteNia.GetStoffPflanzenteil(mStoffText)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Keeps the master dossier links consistent with the chosen company base dossier, then pushes
    ''' the selection into the bound row. Errors are shown in a message box and are not rethrown.
    ''' </summary>
    Private Sub FirmenbasisDossierComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirmenbasisDossierComboBox.SelectedIndexChanged
        Dim mMethodName As String = "'" + mModuleName + "FirmenbasisDossierComboBox_SelectedIndexChanged'"

        Dim mOFFLINE_MDO_Rows() As DataRow
        Dim mOFFLINE_MDO_Row As DataRow
        Dim mOFFLINE_PRAEP_MDS_Rows() As DataRow
        Dim mOFFLINE_PRAEP_MDS_Row As DataRow

        Dim mMDOID As String
        Dim mFBDID As String
        Dim mSelectString As String

        Try
            ' In edit mode, SelectedIndex -1 means no dossier is chosen, so mFBDBekannt is cleared
            ' and master dossier editing is disabled. FormatForm later reads the same flag.
            If ReadOnlyModus = False Then
                If FirmenbasisDossierComboBox.SelectedIndex = -1 Then
                    mFBDBekannt = False
                    MDBearbeitenPanel.Enabled = False
                Else
                    mFBDBekannt = True
                    MDBearbeitenPanel.Enabled = True
                End If
            Else
                MDBearbeitenPanel.Enabled = False
            End If

            ' If Praeparat is changed from another PRP based action do not touch
            If Me.KPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.Off Then
                ' PRP_ID is needed to filter this preparation's link rows. A missing combo value
                ' or a DBNull combo value skips the cleanup entirely.
                If Not PRP_ID Is Nothing Then
                    If Not (FirmenbasisDossierComboBox.SelectedValue Is Nothing _
                       Or FirmenbasisDossierComboBox.SelectedValue Is DBNull.Value) Then

                        Dim mSelectedValue As String = CType(FirmenbasisDossierComboBox.SelectedValue, String)

                        ' Erase vormals eventuell gesetzte Masterdossiers and commit the changes to prevent 
                        ' that a FBD_ID=<leerstring> goes to DB and causes an error.
                        ' After this step the DB is in sync with the form
                        ' All records from different mastercodes must be erased. Otherwise treeview expand disaster
                        mSelectString = "PRP_ID = '" & PRP_ID & "'"
                        mOFFLINE_PRAEP_MDS_Rows = Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select(mSelectString)

                        For Each mOFFLINE_PRAEP_MDS_Row In mOFFLINE_PRAEP_MDS_Rows
                            mMDOID = CType(mOFFLINE_PRAEP_MDS_Row("MDO_ID"), String)

                            mSelectString = "MDO_ID = '" & mMDOID & "'"
                            mOFFLINE_MDO_Rows = Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").Select(mSelectString)

                            ' Every MDO_ID in a link row is expected to have a row in OFFLINE_MDO.
                            ' If it has none, index 0 throws, and the Catch below shows the error.
                            mOFFLINE_MDO_Row = mOFFLINE_MDO_Rows(0)
                            mFBDID = CType(mOFFLINE_MDO_Row("FBD_ID"), String)

                            ' Example: the selected dossier is "A", and the preparation links to
                            ' master dossiers of dossier "A" and of dossier "B". Only the link row
                            ' whose dossier is "B" is deleted.
                            If Not mFBDID = mSelectedValue Then
                                ' The loop walks the array returned by Select, not the table's row
                                ' collection, so deleting rows inside the loop does not disturb
                                ' the iteration.
                                mOFFLINE_PRAEP_MDS_Row.Delete()
                            End If
                        Next
                    End If
                End If

                ' In VB, comparing a String with Nothing is also true for an empty string. This
                ' test therefore skips a missing PRP_ID and an empty one, unlike the Is Nothing
                ' test above.
                If Not PRP_ID = Nothing Then
                    ' WriteValue copies the combo's SelectedValue into the bound FBD_ID column,
                    ' and EndCurrentEdit commits that pending edit to the row.
                    FirmenbasisDossierComboBox.DataBindings.Item("SelectedValue").WriteValue()
                    FirmenbasisDossierComboBox.DataBindings.Item("SelectedValue").BindingManagerBase.EndCurrentEdit()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & mMethodName & vbNewLine & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' After the panes are resized, each master dossier grid refits its free-text column to the new
    ''' width.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        AutoSizeDataGrid(ZugeordneteMDGrid, "MDO_BESCHREIB")
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
    End Sub

    ''' <summary>
    ''' Opens the substance editor when a data row is double-clicked. Double-clicks on a column
    ''' header or a resize border are ignored, and so is any double-click in read-only mode.
    ''' </summary>
    Private Sub ZusammensetzungGrid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZusammensetzungGrid.DoubleClick
        Dim mHeaderClick As Boolean = False
        Dim mLocation As System.Drawing.Point
        Dim mHTI As DataGrid.HitTestInfo

        ' Kopfinfo nachschauen
        mLocation = ZusammensetzungGrid.PointToClient(Windows.Forms.Cursor.Position)
        ' Cursor.Position is in screen coordinates. PointToClient converts it, because HitTest
        ' expects coordinates relative to the grid.
        mHTI = ZusammensetzungGrid.HitTest(mLocation)

        ' Wenn unterscheidung Header / Rest gewünscht
        If mHTI.Type = DataGrid.HitTestType.ColumnHeader Or mHTI.Type = DataGrid.HitTestType.ColumnResize Then
            mHeaderClick = True
        End If

        If Not ( _
            mHeaderClick Or _
            ReadOnlyModus _
            ) _
            Then
            StoffBearbeiten()
        End If
    End Sub

    ''' <summary>
    ''' Builds the whole visual state of the form from the current row and the mode flags. Errors
    ''' are reported in a message box, and formatting stops at the failing step.
    ''' </summary>
    Sub FormatForm()
        Dim mMetodeName As String = "'" & mModuleName & "FormatForm'"
        Dim mPRP_Row As DataRow
        Dim mPRP_SACHBEZ As String
        Dim mGAF_ID As KPAGlobals.KPAGlobals.ApplikationsArtEnumeration

        Dim mBindingManager As BindingManagerBase

        Try
            ' BindingManager.Position is used directly as an index into the table's Rows, so the
            ' bound list must have the same order as the table. For a new preparation no row is
            ' read, and mPRP_Row and mPRP_SACHBEZ stay Nothing.
            If NeuesPraeparat = False Then
                mPRP_Row = Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)
                mPRP_SACHBEZ = CType(mPRP_Row("PRP_SACHBEZ"), String)
                mGAF_ID = CType(mPRP_Row("GAF_ID"), KPAGlobals.KPAGlobals.ApplikationsArtEnumeration)
            End If

            If ReadOnlyModus = True Then
                TitleLabel.Text = MLString.ml_string(100, "Präparat '") & mPRP_SACHBEZ & MLString.ml_string(126, "' ansehen")
            Else
                If NeuesPraeparat = True Then
                    TitleLabel.Text = MLString.ml_string(67, "Präparat - Neu")
                Else
                    TitleLabel.Text = MLString.ml_string(100, "Präparat '") & mPRP_SACHBEZ & MLString.ml_string(101, "' bearbeiten")
                End If
            End If
            If Einzelmittel = True Then
                TitleLabel.Text = TitleLabel.Text & MLString.ml_string(68, " (Einzelmittel)")
            Else
                TitleLabel.Text = TitleLabel.Text & MLString.ml_string(102, "(Komplexmittel)")
            End If

            StoffnamePanel.Visible = Einzelmittel
            If Einzelmittel = True Then
                ' The title area is made tall enough for both the substance name and the
                ' designation panel, because the substance name panel is shown only for
                ' single-substance preparations.
                BezeichnungPanel.Height = StoffnamePanel.Height + SachbezeichnungPanel.Height
            Else
                BezeichnungPanel.Height = SachbezeichnungPanel.Height
            End If

            ' Relations are bound before the composition grid's currency manager is fetched below
            ' from its DataSource and DataMember.
            RelationenBinden()

            ' manage Labels and Buttons
            mBindingManager = CType(BindingContext.Item(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
            ' Example for a single-substance preparation: with 0 composition rows the selection
            ' button is visible and enabled; with 1 row it stays visible but disabled. For complex
            ' preparations the button is hidden.
            If Einzelmittel = True Then
                If mBindingManager.Count = 0 Then
                    StoffAuswahlButton.Visible = True
                    StoffAuswahlButton.Enabled = True
                Else
                    StoffAuswahlButton.Visible = True
                    StoffAuswahlButton.Enabled = False
                End If
            Else
                StoffAuswahlButton.Visible = False
                StoffAuswahlButton.Enabled = False
            End If

            ' Once the composition has any row, the therapy direction, the galenic form and its
            ' precisions are locked.
            If mBindingManager.Count = 0 Then
                TherapierichtungComboBox.Enabled = True
                GAFPraezMainPanel.Enabled = True
                GalenischeFormPanel.Enabled = True
            Else
                TherapierichtungComboBox.Enabled = False
                GAFPraezMainPanel.Enabled = False
                GalenischeFormPanel.Enabled = False
            End If

            If Einzelmittel = True Then
                StoffHinzufügenButton.Text = MLString.ml_string(73, "Potenz hinzufügen")
                StoffBearbeitenButton.Text = MLString.ml_string(108, "Potenz bearbeiten")
                StoffEntfernenButton.Text = MLString.ml_string(109, "Potenz entfernen")
                StoffTitleLabel.Text = MLString.ml_string(110, "Potenzen")
                If ReadOnlyModus = True Then
                    StoffBearbeitenButton.Text = MLString.ml_string(142, "Potenz ansehen")
                    StoffHinzufügenButton.Visible = False
                    StoffEntfernenButton.Visible = False
                End If
            Else
                StoffHinzufügenButton.Text = MLString.ml_string(20, "Stoff hinzufügen")
                StoffBearbeitenButton.Text = MLString.ml_string(18, "Stoff bearbeiten")
                StoffEntfernenButton.Text = MLString.ml_string(19, "Stoff entfernen")
                StoffTitleLabel.Text = MLString.ml_string(137, "Stoffzusammensetzung")
                If ReadOnlyModus = True Then
                    StoffBearbeitenButton.Text = MLString.ml_string(141, "Stoff ansehen")
                    StoffHinzufügenButton.Visible = False
                    StoffEntfernenButton.Visible = False
                End If
            End If

            If KPAGlobals.SprachCode = "de" Then
            Else
            End If

            ' The available galenic forms are loaded before the combo box is preselected, so that
            ' FindStringExact has items to search.
            adjustAvailableGalenicForm()

            If GalenischeFormComboBox.Items.Count > 0 And Not IsNothing(mPRP_Row) Then
                ' FindStringExact returns the first item whose text equals GAF_NAME, ignoring
                ' case. With no match it returns -1, which leaves the combo box without a
                ' selection.
                GalenischeFormComboBox.SelectedIndex = GalenischeFormComboBox.FindStringExact(CType(mPRP_Row("GAF_NAME"), String))
            End If

            ' ComboBox and Grid-Row are synchronised through Databindings

            UpdateVerfuegbareGAF()

            ' For a new preparation, mGAF_ID keeps the enum's zero value. The precision section is
            ' shown only for the two application kinds tested here.
            If mGAF_ID = Global.KPAGlobals.KPAGlobals.ApplikationsArtEnumeration.Einnahme_innerlich Or _
               mGAF_ID = Global.KPAGlobals.KPAGlobals.ApplikationsArtEnumeration.Anwendung_aeusserlich Then
                ShowGAFPraezisierung(True)
            Else
                ShowGAFPraezisierung(False)
            End If

            Enable_StoffeBearbeitenInnerPanel()

            ' Position -1 means there is no current row, so nothing is indexed. This step can only
            ' set mFBDBekannt to True and keeps a True set earlier by the combo handler.
            If Not BindingManager.Position = -1 Then
                If Not Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("FBD_ID") Is DBNull.Value Then
                    mFBDBekannt = True
                End If
            End If

            ' Only a new preparation without a known dossier blocks master dossier editing.
            ' Read-only mode disables the panel again further down.
            If NeuesPraeparat = True And mFBDBekannt = False Then
                MDBearbeitenPanel.Enabled = False
            Else
                MDBearbeitenPanel.Enabled = True
            End If

            ' When addding a MD the LastFBDID was selected. So preset the combobox for the OneClick MD adding.
            If NeuesPraeparat = True Then
                ' The Nothing comparison is also true for an empty LastFBDID, so no preset is
                ' written in that case.
                If Not LastFBDID = Nothing Then
                    ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(Me.BindingManager.Position).Item("FBD_ID") = LastFBDID
                    ' Mono does not refresh the bound combo box from a row written directly.
                    FirmenbasisDossierComboBox.DataBindings("SelectedValue").ReadValue()
                End If
            End If

            ' Each grid first gets the shared standard formatting, then its own column layout. The
            ' specific formatting comes second so that its widths and headers are applied after
            ' the standard formatting.
            KPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(Me.ZugeordneteMDGrid)
            FormatMasterdossierGrid()

            KPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(Me.NotwendigeMDGrid)
            FormatNotwendigeMasterdossiersGrid()

            KPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(Me.ZusammensetzungGrid)
            FormatZusammensetzungGrid()

            KPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(Me.GAFPraezGrid)
            FormatGalenischeFormGrid()

            KPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(Me.GAFVerfuegbarePraezGrid)
            FormatVerfuegbareGalenischeFormGrid()

            If ReadOnlyModus = True Then
                SchliessenButton.Text = MLString.ml_string(37, "Schliessen")
            Else
                ' A double ampersand shows as a single "&" on the button, because a lone ampersand
                ' marks a mnemonic key.
                SchliessenButton.Text = MLString.ml_string(103, "Speichern && Schliessen")
            End If

            BezeichnungPanel.Enabled = Not ReadOnlyModus
            AllgemeinPanel.Enabled = Not ReadOnlyModus

            SpeichernButtonPanel.Visible = Not ReadOnlyModus
            AbbrechenPanel.Visible = Not ReadOnlyModus

            StoffEntfernenButton.Visible = Not ReadOnlyModus
            StoffHinzufügenButton.Visible = Not ReadOnlyModus
            ' The validate button depends only on the release state, not on read-only mode.
            ValidierenButton.Visible = Not PraeparatFreigegeben

            ' Both branches set the colors explicitly, so switching the same form between modes
            ' restores the white and black edit look as well as the greyed look.
            If ReadOnlyModus = True Then
                MDBearbeitenPanel.Enabled = False
                GAFPraezBearbeitenPanel.Enabled = False

                FirmenbasisDossierComboBox.BackColor = System.Drawing.Color.WhiteSmoke
                FirmenbasisDossierComboBox.ForeColor = System.Drawing.SystemColors.GrayText
                GalenischeFormComboBox.BackColor = System.Drawing.Color.WhiteSmoke
                GalenischeFormComboBox.ForeColor = System.Drawing.SystemColors.GrayText
                TherapierichtungComboBox.BackColor = System.Drawing.Color.WhiteSmoke
                TherapierichtungComboBox.ForeColor = System.Drawing.SystemColors.GrayText
                CType(ArtikelNummerTextBox, TextBoxBase).BackColor = System.Drawing.Color.WhiteSmoke
                CType(ArtikelNummerTextBox, TextBoxBase).ForeColor = System.Drawing.SystemColors.GrayText
            Else
                GAFPraezBearbeitenPanel.Enabled = True

                FirmenbasisDossierComboBox.BackColor = System.Drawing.Color.White
                FirmenbasisDossierComboBox.ForeColor = System.Drawing.Color.Black
                GalenischeFormComboBox.BackColor = System.Drawing.Color.White
                GalenischeFormComboBox.ForeColor = System.Drawing.Color.Black
                TherapierichtungComboBox.BackColor = System.Drawing.Color.White
                TherapierichtungComboBox.ForeColor = System.Drawing.Color.Black
                CType(ArtikelNummerTextBox, TextBoxBase).BackColor = System.Drawing.Color.White
                CType(ArtikelNummerTextBox, TextBoxBase).ForeColor = System.Drawing.Color.Black
            End If

            ' Plant-related controls are shown or hidden last, after all other panel and
            ' visibility settings.
            HideShowPlants()

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & mMetodeName & vbNewLine & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the column styles of the grid's first table style, which must already exist.
    ''' Clearing first keeps repeated calls from adding duplicate columns. The columns are created
    ''' first, then each one gets its header and width by mapping name.
    ''' </summary>
    Sub FormatMasterdossierGrid()

        Dim mTableStyle As DataGridTableStyle = ZugeordneteMDGrid.TableStyles(0)
        Dim mTextColumn As DataGridColumnStyle


        With mTableStyle.GridColumnStyles
            .Clear()

            ' PRP_ID
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "PRP_ID"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDO_ID
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDO_ID"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDO_NUMMER
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDO_NUMMER"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDO_BENENN
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDO_BENENN"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDO_BESCHREIB
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDO_BESCHREIB"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDT_ID
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDT_ID"
            mTableStyle.GridColumnStyles.Add(mTextColumn)

            ' MDT_NAME
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDT_NAME"
            mTableStyle.GridColumnStyles.Add(mTextColumn)


            ' ID columns get width 0, so they stay mapped but are invisible. For example, PRP_ID
            ' and MDO_ID are hidden, and MDO_NUMMER is shown 90 pixels wide.
            For Each mTextColumn In mTableStyle.GridColumnStyles
                Select Case mTextColumn.MappingName
                    Case "PRP_ID"
                        mTextColumn.Width = 0
                    Case "MDO_ID"
                        mTextColumn.Width = 0
                    Case "MDO_NUMMER"
                        mTextColumn.HeaderText = MLString.ml_string(69, "Nummer")
                        mTextColumn.Width = 90
                        mTextColumn.NullText = Nothing
                    Case "MDO_BENENN"
                        mTextColumn.HeaderText = MLString.ml_string(52, "Benennung")
                        mTextColumn.Width = 120
                        mTextColumn.NullText = Nothing
                    Case "MDO_BESCHREIB"
                        mTextColumn.HeaderText = MLString.ml_string(53, "Inhaltsangabe")
                        mTextColumn.Width = 180
                        mTextColumn.NullText = Nothing
                    Case "MDT_ID"
                        mTextColumn.Width = 0
                    Case "MDT_NAME"
                        mTextColumn.HeaderText = MLString.ml_string(59, "Typ")
                        mTextColumn.Width = 120
                End Select
            Next
        End With

        ' The grid is rebound after its styles change. The free-text column is then resized with
        ' the same call the splitter handler uses.
        GridNeuBinden(ZugeordneteMDGrid)
        AutoSizeDataGrid(ZugeordneteMDGrid, "MDO_BESCHREIB")
    End Sub

    ''' <summary>
    ''' Same pattern for the grid of required master dossiers: three columns, MDT_ID hidden through
    ''' width 0, and REFERENZ resized to fill the grid after rebinding.
    ''' </summary>
    Private Sub FormatNotwendigeMasterdossiersGrid()
        Dim mTableStyle As DataGridTableStyle = NotwendigeMDGrid.TableStyles(0)
        Dim mTextColumn As DataGridColumnStyle

        With mTableStyle
            .GridColumnStyles.Clear()

            ' MDT_ID
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "MDT_ID"
            .GridColumnStyles.Add(mTextColumn)

            ' MDT_Typ
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "TYP"
            .GridColumnStyles.Add(mTextColumn)

            ' Referenz
            mTextColumn = New KPAGlobals.DataGridNoActiveCellColumn()
            mTextColumn.MappingName = "REFERENZ"
            .GridColumnStyles.Add(mTextColumn)

            For Each mTextColumn In .GridColumnStyles
                Select Case mTextColumn.MappingName
                    Case "MDT_ID"
                        mTextColumn.Width = 0
                    Case "TYP"
                        mTextColumn.HeaderText = MLString.ml_string(59, "Typ")
                        mTextColumn.Width = 90
                    Case "REFERENZ"
                        mTextColumn.HeaderText = MLString.ml_string(71, "Referenz")
                        mTextColumn.Width = 120
                End Select
            Next
        End With

        GridNeuBinden(NotwendigeMDGrid)
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
    End Sub

End Class
