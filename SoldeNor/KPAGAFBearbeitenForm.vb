''' <summary>
''' Manages, for one record of the OFFLINE_PRP table, which entries from an available list are
''' linked to it, using a DataSet and a globals object passed in through the constructor. The caller
''' sets BindingManager, whose Position picks the current OFFLINE_PRP row, then calls DoDataBindings
''' and FormatForm to bind and format the grids. Pressing the mouse on the available grid asks the
''' shared selection delegate for a row index and adds an OFFLINE_PRAEP_GFS row linking that entry
''' to the current record. UpdateAvailableGAFPraez rebinds the available grid to the GAF_FILTER rows
''' whose GAF_ID is not yet linked to the current record.
''' </summary>
Public Class KPAGAFBearbeitenForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by the two-argument constructor; with the parameterless constructor it stays
    ''' Nothing and every data method would fail.
    ''' </summary>
    Private mMainDataSet As DataSet
    ''' <summary>
    ''' Its Position indexes OFFLINE_PRP rows directly, so it must be set before any mouse-down or
    ''' UpdateAvailableGAFPraez call.
    ''' </summary>
    Private mBindingManager As BindingManagerBase
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    ''' <summary>
    ''' GAF_ID values, as strings, already linked to the current record; UpdateAvailableGAFPraez
    ''' rebuilds it on each call.
    ''' </summary>
    Private mInvisibleGAF As String()

    ''' <summary>
    ''' Prefix for the method names shown in error messages.
    ''' </summary>
    Protected mModuleName As String = "SoldeNor.KPAGAFPraezBearbeitenForm."


#Region " Windows Form Designer generated code "

    Public Property BindingManager() As BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal MainDataSet As DataSet, ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        ' Runs InitializeComponent first, so the grids exist before the data references are
        ' stored.
        Me.New()

        mMainDataSet = MainDataSet
        mKPAGlobals = KPAGlobals
    End Sub

#End Region



    ''' <summary>
    ''' DoDataBindings setzt die DataSources und DataMember der beiden Grids
    ''' auf das Haupt-DataSet
    ''' </summary>
    Public Function DoDataBindings() As Boolean
        ' True means an error occurred; the negated return gives True on success.
        Dim funcReturnValue As Boolean = False
        Dim ModulName As String = "'" & mModuleName & "DoDataBindings'"

        Try

            'Grid DataBinding
            VerfuegbareGAFPraezGrid.DataSource = mMainDataSet
            VerfuegbareGAFPraezGrid.DataMember = "GALENISCHEFORMPRAEZ"

            ZugeordneteGAFPraezGrid.DataSource = mMainDataSet
            ' A "Table.Relation" member makes the grid show only the related child rows of the
            ' current OFFLINE_PRP row.
            ZugeordneteGAFPraezGrid.DataMember = "OFFLINE_PRP.PRAEPARAT_GAFPRAEZISIERUNG"


        Catch ex As Exception
            funcReturnValue = True
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
        Return Not funcReturnValue
    End Function


    ''' <summary>
    ''' Verfuegbare Grids sind in der fische Einzeldatenansicht so realisiert, dass 
    ''' sich nur die Inhalte der Grids ändern können. Zeilenselektion soll jedoch 
    ''' möglich sein für die Weitergabe der Daten an das jeweilige Grid.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub VerfuegbareGAFPraezGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VerfuegbareGAFPraezGrid.MouseUp

        Dim AccessMSGrid As DataGrid

        AccessMSGrid = CType(sender, DataGrid)

        ' The index returned by the selection delegate is not used here.
        mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(AccessMSGrid, e)

    End Sub


    ''' <summary>
    ''' Verfuegbare Grids sind in der fische Einzeldatenansicht so realisiert, dass 
    ''' sich nur die Inhalte der Grids ändern können. Zeilenselektion soll jedoch 
    ''' möglich sein für die Weitergabe der Daten an das jeweilige Grid.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub VerfuegbareGAFPraezGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VerfuegbareGAFPraezGrid.MouseDown

        Dim ModulName As String = "'" & mModuleName & "VerfuegbareGAFPraezGird_MouseDown'"

        Try

            Dim SelektedIndex As Integer
            ' The returned index selects the grid row whose cells are copied below.
            SelektedIndex = mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(VerfuegbareGAFPraezGrid, e)

            Dim NewRow As DataRow = mMainDataSet.Tables("OFFLINE_PRAEP_GFS").NewRow()
            NewRow.Item("PRP_GAF_ID") = mKPAGlobals.KPAEncryption.CreateGUID()
            ' Links the new row to the record currently shown, found by BindingManager.Position.
            NewRow.Item("PRP_ID") = mMainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRP_ID")
            ' Grid columns 0, 1 and 2 must hold GAF_ID, name and the MD-required flag in that
            ' order.
            NewRow.Item("GAF_ID") = Me.VerfuegbareGAFPraezGrid(SelektedIndex, 0)
            NewRow.Item("GAF_NAME") = Me.VerfuegbareGAFPraezGrid(SelektedIndex, 1)
            NewRow.Item("GAF_MD_REQUIRED") = Me.VerfuegbareGAFPraezGrid(SelektedIndex, 2)

            ' The row is added only if every step above succeeded; otherwise the catch shows the
            ' error and nothing is added.
            mMainDataSet.Tables("OFFLINE_PRAEP_GFS").Rows.Add(NewRow)

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub UpdateAvailableGAFPraez()

        Dim gafID As Long
        Dim invisibleGafIDsFilter As String
        Dim gafPraezDataview As DataView

        ' A zero-length array, so the Length check below can detect the case where nothing is
        ' linked.
        ReDim mInvisibleGAF(-1)

        Dim PraezGfsDS As New DataView(mMainDataSet.Tables("OFFLINE_PRAEP_GFS"))
        ' PRP_ID is compared as a quoted string literal.
        PraezGfsDS.RowFilter = "PRP_ID = '" & mMainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRP_ID") & "'"

        For Each aRowView As DataRowView In PraezGfsDS

            gafID = CLng(aRowView.Row.Item("GAF_ID"))
            ' Grows the array by one per linked row; for example, IDs 3 and 7 give {"3","7"},
            ' which Join turns into "3,7".
            ReDim Preserve mInvisibleGAF(mInvisibleGAF.Length)
            mInvisibleGAF(mInvisibleGAF.Length - 1) = gafID.ToString

        Next

        invisibleGafIDsFilter = Join(mInvisibleGAF, ",")

        VerfuegbareGAFPraezGrid.DataSource = Nothing

        Dim GafPraezTable As DataTable = mMainDataSet.Tables("GAF_FILTER")
        gafPraezDataview = New DataView(GafPraezTable)
        ' When nothing is linked, no filter is set and every GAF_FILTER row stays visible.
        If mInvisibleGAF.Length > 0 Then
            gafPraezDataview.RowFilter = "GAF_ID NOT IN (" & invisibleGafIDsFilter & ")"
        End If

        ' Replaces the GALENISCHEFORMPRAEZ binding made in DoDataBindings with the filtered
        ' GAF_FILTER view.
        VerfuegbareGAFPraezGrid.DataSource = gafPraezDataview

    End Sub

    Public Sub FormatForm()
        ' Only the available grid receives the shared formatting.
        mKPAGlobals.StandardMSGridFormatingDelegateInvoked.Invoke(VerfuegbareGAFPraezGrid)

    End Sub

    Private Sub UebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UebernehmenButton.Click

    End Sub
End Class
