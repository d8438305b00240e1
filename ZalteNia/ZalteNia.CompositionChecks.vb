Imports System.Data.OleDb
Imports KPAGlobals.KPAGlobals
Imports System.Data.OracleClient
Imports System.Windows.Forms

Partial Public Class ZalteNia

    ''' <summary>
    ''' Prüfe, ob die Stofftherapierichtungen mit der Therapierichtung des Präparates verträglich sind
    ''' </summary>
    Public Function UeberpruefeStoffTherapierichtung(ByVal PraeparateRow As DataRow, ByVal CM_ZUS As CurrencyManager, ByRef FalscheTHRStoffeTable As DataTable) As Boolean
        ' Collects into FalscheTHRStoffeTable, once per STF_ID, every substance row whose THR_ID
        ' differs from the preparation's. For THR_ID 3 it also collects every row without THR_ID.
        ' The result only reports exceptions: True with rows in the table still means mismatches
        ' were found.
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        ' The output table is replaced with an empty copy of OFFLINE_ZUS first, so the early
        ' return leaves it empty. An exception after rows were added leaves those rows in it.
        Try
            'FalscheTHRStoffeTable mit leere erzeugen
            FalscheTHRStoffeTable = MainDataSet.Tables("OFFLINE_ZUS").Clone()

            'PRP_ID holen
            Dim PRP_ID As Object = PraeparateRow("PRP_ID")
            Dim IntPRP_ID As String
            If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
                IntPRP_ID = CType(PraeparateRow("PRP_ID"), String)
            Else
                ' Raised inside the Try, so it ends as a message box and False, not as an
                ' exception to the caller.
                Throw New Exception(ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
            End If

            Dim IntTHR_ID As Integer
            Dim NewFalscheTHRStoff As DataRow
            Dim column As DataColumn
            Dim fba_rows() As DataRow
            Dim IstInFalscheTHRStoffeTable As Boolean

            'wenn CM_ZUS nicht gegeben ist, dann die ZeilenListe aus dem MainDataset holen
            If CM_ZUS IsNot Nothing Then
                'wenn gegeben, dann die Zeilen von CM_ZUS nehmen
                ReDim fba_rows(CM_ZUS.List.Count - 1)
                ' Rows from CM_ZUS must have every OFFLINE_ZUS column, since each one is copied by
                ' name below.
                For i As Integer = 0 To CM_ZUS.List.Count - 1
                    fba_rows(i) = CType(CM_ZUS.List(i), DataRowView).Row
                Next
            Else
                'aus Dataset
                fba_rows = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & IntPRP_ID & "'")
            End If

            'THR_ID holen
            If Not PraeparateRow("THR_ID") Is DBNull.Value Then
                IntTHR_ID = CType(PraeparateRow("THR_ID"), Integer)
            Else
                ' With no therapy direction on the preparation there is nothing to compare, so
                ' this returns True with an empty table.
                Return True
            End If

            For Each fba_row As DataRow In fba_rows

                'THR_ID holen
                If Not fba_row("THR_ID") Is DBNull.Value Then
                    'wenn THR_ID im ZUS nicht gleich mit dem im Präparat
                    If CType(fba_row("THR_ID"), Integer) <> IntTHR_ID Then
                        IstInFalscheTHRStoffeTable = False
                        'prüfe ob der Stoff doch schon in der FalscheTHRStoffeTable vorhanden ist
                        For Each FalscherTHRStoff As DataRow In FalscheTHRStoffeTable.Rows
                            ' Duplicates are found by comparing STF_ID as text in a linear scan
                            ' per row. A DBNull STF_ID makes CStr throw into the catch.
                            If CStr(FalscherTHRStoff("STF_ID")) = CStr(fba_row("STF_ID")) Then
                                IstInFalscheTHRStoffeTable = True
                                Exit For
                            End If
                        Next

                        'wenn STF nicht in FalscheTHRStoffeTable, dann übertragen
                        If Not IstInFalscheTHRStoffeTable Then
                            'Neue Zeile einfügen
                            NewFalscheTHRStoff = FalscheTHRStoffeTable.NewRow()
                            For Each column In FalscheTHRStoffeTable.Columns
                                NewFalscheTHRStoff.Item(column.ColumnName) = fba_row(column.ColumnName)
                            Next
                            FalscheTHRStoffeTable.Rows.Add(NewFalscheTHRStoff)
                        End If

                    End If
                Else
                    'wenn THR_ID am Präparat=3 (Katalog), dann wird bei allen Stoffen mit THR_ID= NULL ein Fehler geworfen
                    If IntTHR_ID = 3 Then
                        'prüfe ob der Stoff doch schon in der FalscheTHRStoffeTable vorhanden ist
                        IstInFalscheTHRStoffeTable = False
                        For Each FalscherTHRStoff As DataRow In FalscheTHRStoffeTable.Rows
                            If CStr(FalscherTHRStoff("STF_ID")) = CStr(fba_row("STF_ID")) Then
                                IstInFalscheTHRStoffeTable = True
                                Exit For
                            End If
                        Next

                        'wenn STF nicht in FalscheTHRStoffeTable, dann übertragen
                        If Not IstInFalscheTHRStoffeTable Then
                            'Neue Zeile einfügen
                            NewFalscheTHRStoff = FalscheTHRStoffeTable.NewRow()
                            For Each column In FalscheTHRStoffeTable.Columns
                                NewFalscheTHRStoff.Item(column.ColumnName) = fba_row(column.ColumnName)
                            Next
                            FalscheTHRStoffeTable.Rows.Add(NewFalscheTHRStoff)
                        End If

                    End If
                End If

            Next

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Fehler

    End Function
    ''' <summary>
    ''' Returns False as soon as one ZUS row of the preparation uses a manufacturing method missing
    ''' from the active list. No rows gives True. There is no Try, so a missing PRP_ID or a DBNull
    ''' HVF_ID reaches the caller as an exception.
    ''' </summary>
    Public Function UeberpruefeAktiveHerstellverfahren(ByVal PraeparateRow As DataRow) As Boolean
        'PRP_ID holen
        Dim PRP_ID As Object = PraeparateRow("PRP_ID")
        Dim IntPRP_ID As String
        If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
            IntPRP_ID = CType(PraeparateRow("PRP_ID"), String)
        Else
            Throw New Exception(ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
        End If

        'Liste der aktiven Herstellverfahren
        Dim ActiveHerstellerverfahrenDataview As DataView
        ActiveHerstellerverfahrenDataview = CType(GetActiveHerstllerverfahren(), DataView)
        ' DataView.Find searches the sort key, so this Sort must stay on HVF_ID. Without a sort,
        ' Find throws.
        ActiveHerstellerverfahrenDataview.Sort = "HVF_ID"

        'prüfe ob alle Herstellverfahren aktiv
        For Each row As DataRow In MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & IntPRP_ID & "'")
            If ActiveHerstellerverfahrenDataview.Find(CType(row("HVF_ID"), Integer)) < 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Lists each distinct manufacturing method with HVF_MD_REQUIRED set in
    ''' HerstellverfahrenMitMDTable. True means no exception, not that the list is empty.
    ''' </summary>
    Public Function UeberpruefeHerstellverfahren(ByVal PraeparateRow As DataRow, ByVal CM_ZUS As CurrencyManager, ByRef HerstellverfahrenMitMDTable As DataTable) As Boolean
        'Rückgabe wahr bei Fehler
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        Try
            'Herstelllungsverfahrentabelle mit leere erzeugen
            HerstellverfahrenMitMDTable = MainDataSet.Tables("HERSTELLVERFAHREN").Clone()

            'PRP_ID holen
            Dim PRP_ID As Object = PraeparateRow("PRP_ID")
            Dim IntPRP_ID As String
            If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
                IntPRP_ID = CStr(PraeparateRow("PRP_ID"))
            Else
                Throw New Exception(ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
            End If

            Dim HerstellverfahrenMitMDIstInTable As Boolean
            Dim NewHerstellverfahrenMitMD As DataRow
            Dim HerstellverfahrenMitMD As DataRow
            Dim fba_rows() As DataRow

            'wenn CM_ZUS nicht gegeben ist, dann die ZeilenListe aus dem MainDataset holen
            If CM_ZUS IsNot Nothing Then
                'wenn gegeben, dann die Zeilen von CM_ZUS nehmen
                ReDim fba_rows(CM_ZUS.List.Count - 1)
                For i As Integer = 0 To CM_ZUS.List.Count - 1
                    fba_rows(i) = CType(CM_ZUS.List(i), DataRowView).Row
                Next
            Else
                'aus Dataset
                fba_rows = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & IntPRP_ID & "'")
            End If

            For Each fba_row As DataRow In fba_rows

                ' A DBNull HVF_MD_REQUIRED throws here and ends the check with False.
                If CType(fba_row("HVF_MD_REQUIRED"), Boolean) Then
                    HerstellverfahrenMitMDIstInTable = False

                    For Each HerstellverfahrenMitMD In HerstellverfahrenMitMDTable.Rows
                        If CType(HerstellverfahrenMitMD("HVF_ID"), Integer) = CType(fba_row("HVF_ID"), Integer) Then
                            HerstellverfahrenMitMDIstInTable = True
                            Exit For
                        End If
                    Next

                    If Not HerstellverfahrenMitMDIstInTable Then
                        'Neue Zeile einfügen
                        NewHerstellverfahrenMitMD = HerstellverfahrenMitMDTable.NewRow()
                        NewHerstellverfahrenMitMD("HVF_ID") = fba_row("HVF_ID")
                        NewHerstellverfahrenMitMD("HVF_MD_REQUIRED") = fba_row("HVF_MD_REQUIRED")
                        NewHerstellverfahrenMitMD("HVF_NAME") = fba_row("HVF_NAME")
                        HerstellverfahrenMitMDTable.Rows.Add(NewHerstellverfahrenMitMD)
                    End If

                End If

            Next

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            Dim Message As String
            If String.IsNullOrEmpty(ex.Message) Then
                Message = ml_string(3, "Unerwarteter Fehler in ")
            Else
                Message = ml_string(3, "Unerwarteter Fehler in ")
            End If
            MessageBox.Show(Message & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Fehler

    End Function
    ''' <summary>
    ''' Fails when the preparation has no assigned forms in OFFLINE_PRAEP_GFS but its own form has a
    ''' parent. It also fails when its GAF_ID and THR_ID pair is absent from GALENISCHEFORM. Both
    ''' checks always run. A missing PRP_ID, GAF_ID or THR_ID passes the check.
    ''' </summary>
    Public Function UeberpruefeGalenischeForm(ByVal PraeparateRow As DataRow) As Boolean
        'Fehlerbehandlung nach Stimmigkeiten, wenn diese fehlt dann wahr
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        Try
            'Holen der PRP_ID in den Stringvariable IntPRP_ID
            Dim PRP_ID As Object = PraeparateRow("PRP_ID")
            Dim IntPRP_ID As String
            If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
                IntPRP_ID = CType(PRP_ID, String)
            Else
                Return True
            End If

            'Holen der GAF_ID in den Integervariable IntGAF_ID
            Dim GAF_ID As Object = PraeparateRow("GAF_ID")
            Dim IntGAF_ID As Integer
            If Not (GAF_ID Is Nothing Or GAF_ID Is DBNull.Value) Then
                IntGAF_ID = CType(GAF_ID, Integer)
            Else
                Return True
            End If

            'Holen der THR_ID in die Integervariable IntTHR_ID
            Dim THR_ID As Object = PraeparateRow("THR_ID")
            Dim IntTHR_ID As Integer
            If Not (THR_ID Is Nothing Or THR_ID Is DBNull.Value) Then
                IntTHR_ID = CType(THR_ID, Integer)
            Else
                Return True
            End If

            'Prüfen, die Galenische Form, welche unter PRP_GAF_PARENT zugewiesen ist
            'Bei der Zuordnung von Galenischen Form muss der Wert der GAF_ID = der GAF_ID_Parent sein,
            'damit aberkannt wird, die Zuordnung wird als "false" zurück genommen
            'Aus der Tabelle "OFFLINE_PRAEP_GFS" wird das Präparat geholt und ebenfalls die GAF_ID
            'Es wird das Präparat geholt, welchem PRP_ID = IntPRP_ID
            'Danach wird die GAF_ID zu dem Präparat geholt.
            Dim where As String = "PRP_ID = '" & IntPRP_ID & "'"

            'Die Prüfung ob die GAF_ID = GAF_ID_Parent
            If MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select(where).Length = 0 Then
                ' Only a form with a parent needs entries in OFFLINE_PRAEP_GFS. A top-level form
                ' passes with none.
                where = "GAF_ID = '" & CStr(IntGAF_ID) & "' and GAF_ID_PARENT is not null"
                If MainDataSet.Tables("GALENISCHEFORM").Select(where).Length > 0 Then
                    Fehler = True
                End If
            End If

            'Die Überprüfung der Kombination aus GAF_ID und THR_ID
            'prüfen ob in der Tabelle galenische Form die Kombination von GAF_ID = IntGAF_ID UND GAF_THR_ID = IntTHR_ID (Therapierichtung) vorhanden ist
            'sonst aberkennen
            If Not IsNothing(IntTHR_ID) Then
                where = "GAF_THR_ID = " & CStr(IntTHR_ID) & " and GAF_ID = " & CStr(IntGAF_ID)
                If MainDataSet.Tables("GALENISCHEFORM").Select(where).Length < 1 Then
                    Fehler = True
                End If
            End If

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not Fehler

    End Function
    ''' <summary>
    ''' Runs only when the therapy direction allows explicit potencies. In that case each ZUS row's
    ''' POT_ID and ZUS_POT_HOEHE must appear in STOFFMELDEVERFAHREN. A missing THR_ID, GAF_ID,
    ''' STF_ID or PRP_ID passes.
    ''' </summary>
    Public Function UeberpruefePotenzen(ByVal PraeparateRow As DataRow) As Boolean
        'Rückgabe wahr bei Fehler
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        Try
            'Holen der THR_ID in den Integervariable IntTHR_ID
            Dim THR_ID As Object = PraeparateRow("THR_ID")
            Dim IntTHR_ID As Integer
            If Not (THR_ID Is Nothing Or THR_ID Is DBNull.Value) Then
                IntTHR_ID = CType(THR_ID, Integer)
            Else
                Return True
            End If

            'Holen der GAF_ID in den Integervariable IntGAF_ID
            Dim GAF_ID As Object = PraeparateRow("GAF_ID")
            Dim IntGAF_ID As Integer
            If Not (GAF_ID Is Nothing Or GAF_ID Is DBNull.Value) Then
                IntGAF_ID = CType(GAF_ID, Integer)
            Else
                Return True
            End If

            'Holen der STF_ID in die Stringvariable IntSTF_ID
            Dim STF_ID As Object = PraeparateRow("STF_ID")
            Dim IntSTF_ID As String
            If Not (STF_ID Is Nothing Or STF_ID Is DBNull.Value) Then
                IntSTF_ID = CStr(STF_ID)
            Else
                Return True
            End If

            'Holen der PRP_ID in die String-Variable IntPRP_ID
            Dim PRP_ID As Object = PraeparateRow("PRP_ID")
            Dim IntPRP_ID As String
            If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
                IntPRP_ID = CStr(PRP_ID)
            Else
                Return True
            End If

            Dim ZUSRow As DataRow
            Dim StoffMeldeverfahrenTable As DataTable
            StoffMeldeverfahrenTable = MainDataSet.Tables("STOFFMELDEVERFAHREN")
            ' The substance and form in the filter come from the preparation row. Only potency
            ' type and height change per ZUS row.
            Dim where As String

            'wenn Potenz für die THR_ID explizit angegeben werden kann,
            If Not IsNothing(IntTHR_ID) AndAlso GetTherapierichtungExplizitePotenzen(IntTHR_ID) Then
                'für alle ZUS-Zeilen mit IntPRP_ID
                For Each ZUSRow In MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID='" & IntPRP_ID & "'")
                    'Suche in der Stoffmeldeverfahren die Kombination aus STF_ID UND GAF_ID UND
                    'Potenzart und höhe, sonst setze fehler
                    where = "STF_ID = '" & IntSTF_ID & "' AND GAF_ID = " & CStr(IntGAF_ID)
                    where &= " AND POT_ID=" & CStr(ZUSRow("POT_ID"))
                    where &= " and STFMLD_POT_HOEHE=" & CStr(ZUSRow("ZUS_POT_HOEHE"))

                    ' The first missing combination returns False directly, without a message box.
                    ' A DBNull POT_ID or height fails CStr and ends in the catch, also as False.
                    If StoffMeldeverfahrenTable.Select(where).Length <= 0 Then
                        'Wenn die Kombination nicht vorhanden ist, dann
                        Return False
                    End If

                Next
            End If

            Return True

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not Fehler

    End Function
    ''' <summary>
    ''' Lists the forms that need master data: the preparation's own GAF_ID, plus each assigned form
    ''' when that GAF_ID is Praeparat. Rows are added without checking for duplicates. A missing
    ''' GAF_ID returns True with an empty table.
    ''' </summary>
    Public Function UeberpruefeGalenischeFormen(ByVal PraeparateRow As DataRow, ByVal CM_GAF As CurrencyManager, ByRef GalenischeFormenMitMDTable As DataTable) As Boolean
        'Rückgabe wahr bei Fehler
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        Try
            'Tabelle der galenischen Formen mit leere erzeugen
            GalenischeFormenMitMDTable = MainDataSet.Tables("GALENISCHEFORM").Clone()

            'PRP_ID holen
            Dim PRP_ID As Object = PraeparateRow("PRP_ID")
            Dim IntPRP_ID As String
            If Not (PRP_ID Is Nothing Or PRP_ID Is DBNull.Value) Then
                IntPRP_ID = CType(PraeparateRow("PRP_ID"), String)
            Else
                Throw New Exception(ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
            End If

            'GAF_ID holen
            Dim GAF_ID As Object = PraeparateRow("GAF_ID")
            Dim IntGAF_ID As ApplikationsArtEnumeration
            If Not (GAF_ID Is Nothing Or GAF_ID Is DBNull.Value) Then
                IntGAF_ID = CType(GAF_ID, ApplikationsArtEnumeration)
            Else
                Return True
            End If

            'wenn das Präparat die Basis ist, so muss die Basis ebenfalls geprüft werden
            Dim NewGalenischeFormMitMD As DataRow
            If CType(GetGalenischeMDRequired(IntGAF_ID), Boolean) Then
                NewGalenischeFormMitMD = GalenischeFormenMitMDTable.NewRow()
                NewGalenischeFormMitMD("GAF_ID") = IntGAF_ID
                NewGalenischeFormMitMD("GAF_MD_REQUIRED") = GetGalenischeMDRequired(IntGAF_ID)
                NewGalenischeFormMitMD("GAF_NAME") = GetGalenischeFormName(IntGAF_ID)
                GalenischeFormenMitMDTable.Rows.Add(NewGalenischeFormMitMD)
            End If

            'wenn GAF das Präparat ist (1=Praeparat), dann die zugeordneten galenischen Formen prüfen
            If IntGAF_ID = ApplikationsArtEnumeration.Praeparat Then

                'Prüfen ob fuer alle galenischen Formen, die dem Präparat zugeordnet sind, die Stammdaten eingetragen worden sind
                Dim offline_zus_rows() As DataRow

                ' Rows from CM_GAF are expected to carry GAF_ID, as OFFLINE_PRAEP_GFS rows do.
                If CM_GAF IsNot Nothing Then
                    'wenn gegeben, dann die Zeilen von CM_GAF nehmen
                    ReDim offline_zus_rows(CM_GAF.List.Count - 1)
                    For i As Integer = 0 To CM_GAF.List.Count - 1
                        offline_zus_rows(i) = CType(CM_GAF.List.Item(i), DataRowView).Row
                    Next
                Else
                    'aus Dataset
                    offline_zus_rows = MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & IntPRP_ID & "'")
                End If

                For Each offline_zus_row As DataRow In offline_zus_rows
                    ' A DBNull GAF_ID on an assigned row throws and ends the check with False.
                    ' Rows already added stay in the table.
                    If CType(GetGalenischeMDRequired(CType(offline_zus_row("GAF_ID"), Integer)), Boolean) Then
                        NewGalenischeFormMitMD = GalenischeFormenMitMDTable.NewRow()
                        NewGalenischeFormMitMD("GAF_ID") = offline_zus_row("GAF_ID")
                        NewGalenischeFormMitMD("GAF_MD_REQUIRED") = GetGalenischeMDRequired(CType(offline_zus_row("GAF_ID"), Integer))
                        NewGalenischeFormMitMD("GAF_NAME") = GetGalenischeFormName(CType(offline_zus_row("GAF_ID"), Integer))
                        GalenischeFormenMitMDTable.Rows.Add(NewGalenischeFormMitMD)
                    End If
                Next

            End If

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Fehler

    End Function

    ''' <summary>
    ''' Prüfe ob der Stoffgrenzwert existiert
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Stoffgrenzwert = kein E600 gewünscht
    ''' </remarks>
    Public Function GetStoffGrenzwert(ByVal ExplizitePotenzen As Boolean, ByVal STF_ID As String, ByVal GAF_ID As ApplikationsArtEnumeration, ByVal Current_POT_ID As PotenzierungsartEnumeration, ByVal Current_POT_HOEHE As Double, ByRef POT_ID As PotenzierungsartEnumeration, ByRef POT_HOEHE As Double) As Boolean
        ' Looks up the limit of substance STF_ID for form GAF_ID in STOFFMELDEVERFAHREN and
        ' returns it through POT_ID and POT_HOEHE. Every path, including the catch, assigns both
        ' outputs.
        Dim Fehler As Boolean = False
        Dim ClassModuleName As String = "'" & mModuleName & Reflection.MethodBase.GetCurrentMethod.Name

        ' NGAF_ID is the form used for lookups. GAF_ID keeps the caller's value, which the Basis
        ' conversion further down still tests after NGAF_ID has been mapped to Praeparat.
        Dim NGAF_ID As ApplikationsArtEnumeration = GAF_ID

        Try
            'Tabelle laden
            Dim fba_table As DataTable
            fba_table = MainDataSet.Tables("STOFFMELDEVERFAHREN")

            'Basis, Vit und Aufb auf Präparat setzen, da die Basis,Vit und Aufb. am Stoffmeldeverfahren nicht gepflegt wird
            If GAF_ID = ApplikationsArtEnumeration.Basis Or GAF_ID = ApplikationsArtEnumeration.Vitamin Or GAF_ID = ApplikationsArtEnumeration.Aufbereitung Then
                NGAF_ID = ApplikationsArtEnumeration.Praeparat
            End If

            'NA gleich N, da NA am Stoffmeldeverfahren nicht gepflegt wird
            If NGAF_ID = ApplikationsArtEnumeration.Nichtanwendung Then
                NGAF_ID = ApplikationsArtEnumeration.Fertigarzneimittel
            End If

            'bei Überprüfung von Stofflimits muss in jedem Fall unabhängig von der Pflegestufe der Potenzen geprüft werden
            'ob in SMV die HD einer E600-Applikation existiert
            If NGAF_ID = ApplikationsArtEnumeration.E600 Then

                ' The E600 lookup filters on the literal GAF_ID 3 rather than on NGAF_ID.
                Dim where As String = "STF_ID = '" & STF_ID & "' AND GAF_ID = 3"
                If ExplizitePotenzen And Not Double.IsNaN(Current_POT_HOEHE) Then
                    where &= " AND STFMLD_POT_HOEHE = " & Current_POT_HOEHE.ToString(Globalization.CultureInfo.InvariantCulture)
                End If

                'alle Zeilen zu STF_ID und zu GAF_ID
                Dim fba_rows() As DataRow
                fba_rows = fba_table.Select(where)
                If fba_rows.Length > 0 Then
                    'wenn Potenz nicht explizit adressiert werden kann und nicht eindeutig ist
                    If Not ExplizitePotenzen And fba_rows.Length > 1 Then
                        ' Without explicit potencies several rows cannot be told apart. The
                        ' exception lands in the catch, which returns False with GreaterE and
                        ' 9999999. With explicit potencies the first row is used.
                        Throw New Exception(ml_string(36, "Keine eindeutig Abfrage möglich!"))
                    End If

                    'sonst setze Potenz wie im Stoffmeldeverfahren beschrieben
                    POT_ID = CType(fba_rows(0)("POT_ID"), PotenzierungsartEnumeration)
                    POT_HOEHE = CType(fba_rows(0)("STFMLD_POT_HOEHE"), Double)

                    ' Branches on the caller's potency type, not on the POT_ID read from the
                    ' table.
                    Select Case Current_POT_ID

                        Case PotenzierungsartEnumeration.Pfortenx
                            ' A limit below 1 on the Pfortenx scale is replaced by GreaterE 10.
                            If TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.Pfortenx, False) < 1 Then
                                POT_ID = PotenzierungsartEnumeration.GreaterE
                                POT_HOEHE = 10
                            End If

                        Case PotenzierungsartEnumeration.LK
                            If TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.LK, False) < 30 Then
                                ' A limit below LK 30 is raised to LK 30, expressed as a GreaterE
                                ' height.
                                POT_HOEHE = TransformStoffKonzentration(PotenzierungsartEnumeration.LK, 30, PotenzierungsartEnumeration.GreaterE, False)
                                POT_ID = PotenzierungsartEnumeration.GreaterE
                            End If

                        Case Else
                            'Potenzhöhen aufrunden wenn es sich um keine Mutterverreibung handelt (ID = 6)
                            If Current_POT_ID <> PotenzierungsartEnumeration.MV Then
                                ' Only fractional heights are rounded up, e.g. 4.3 becomes 5. For
                                ' MV the fraction is kept.
                                If POT_HOEHE <> CInt(POT_HOEHE) Then
                                    POT_HOEHE = Math.Ceiling(POT_HOEHE)
                                End If
                            End If

                    End Select

                    ' The E600 result returns here, so the Basis shift and the final normalisation
                    ' are skipped.
                    Return True
                Else
                    ' With no E600 row, the lookup below falls back to the Praeparat rows.
                    NGAF_ID = ApplikationsArtEnumeration.Praeparat
                End If

            End If

            'alle Zeilen zu STF_ID und zu GAF_ID
            Dim where1 As String = "STF_ID = '" & STF_ID & "' AND GAF_ID = " & CStr(NGAF_ID)
            ' A NaN Current_POT_HOEHE means no current height, so all rows for the substance and
            ' form are returned. Without explicit potencies the height is never used as a filter.
            If ExplizitePotenzen And Not Double.IsNaN(Current_POT_HOEHE) Then
                where1 &= " AND STFMLD_POT_HOEHE = " & Current_POT_HOEHE.ToString(Globalization.CultureInfo.InvariantCulture)
            End If

            Dim fba_rows2() As DataRow = fba_table.Select(where1)
            If fba_rows2.Length > 0 Then
                'wenn Potenz explizit angegeben werden kann, dann über Potenz, sonst über Konzentration
                'der Grenzwert der Potenz kann sowohl in der Potenz wie in der Konz hinterlegt worden sein
                If Not ExplizitePotenzen And fba_rows2.Length > 1 Then
                    ' Same rule as for the E600 lookup: only the explicit-potency case may pick
                    ' the first of several rows.
                    Throw New Exception(ml_string(72, "Keine eindeutige Abfrage möglich!"))
                End If

                'weise die E-Stufe und die Höhe zu
                POT_ID = CType(fba_rows2(0)("POT_ID"), PotenzierungsartEnumeration)
                POT_HOEHE = CType(fba_rows2(0)("STFMLD_POT_HOEHE"), Double)
            Else
                POT_ID = PotenzierungsartEnumeration.PotenzartUnknown
                'da keine Aussage über das Limit, E-MAX setzen 
                POT_HOEHE = 9999999
                ' Leaves the Try for the final normalisation below, so when no row matches, the
                ' caller receives GreaterE with 9999999 and a result of True.
                Exit Try
            End If

            'a) Grenzwert der Konz. als E-Stufe definieren, ohne zu prüfen, ob es sich um eine explizite Potenz handelt
            If GAF_ID = ApplikationsArtEnumeration.Basis Then
                'E600 definieren auf E
                If POT_ID <> PotenzierungsartEnumeration.GreaterE Then
                    POT_HOEHE = TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.GreaterE, False)
                    POT_ID = PotenzierungsartEnumeration.GreaterE
                End If

                Dim fachlicherGrenzwert As Double
                fachlicherGrenzwert = POT_HOEHE
                ' -1 = E-Max = E
                If fachlicherGrenzwert = -1 Then
                    POT_HOEHE = -1
                    '0= Grenzwert gleich Null = UT, 1= E1 bedeutet Grenzwert gleich UT
                ElseIf fachlicherGrenzwert = 0 Or fachlicherGrenzwert = 1 Then
                    POT_HOEHE = 0
                Else
                    ' Shifts the E-step limit of a Basis down by two, e.g. a stored E5 becomes 3
                    ' and E2 becomes 0. The values 0 and 1 are set to 0 above, and -1 is kept as
                    ' the E-Max marker instead of becoming -3.
                    POT_HOEHE = fachlicherGrenzwert - 2
                End If

            End If

            'b) Konzentrationsgrenzwerte als Potenzen darstellen
            Select Case Current_POT_ID

                Case PotenzierungsartEnumeration.Pfortenx
                    If TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.Pfortenx, False) < 1 Then
                        POT_ID = PotenzierungsartEnumeration.GreaterE
                        POT_HOEHE = 10
                    End If

                Case PotenzierungsartEnumeration.LK
                    If TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.LK, False) < 30 Then
                        POT_HOEHE = TransformStoffKonzentration(PotenzierungsartEnumeration.LK, 30, PotenzierungsartEnumeration.GreaterE, False)
                        POT_ID = PotenzierungsartEnumeration.GreaterE
                    End If

                Case Else
                    'Potenzhöhen aufrunden wenn es sich um keine Mutterverreibung handelt (ID = 6)
                    If Current_POT_ID <> PotenzierungsartEnumeration.MV Then
                        If POT_HOEHE <> CInt(POT_HOEHE) Then
                            POT_HOEHE = Math.Ceiling(POT_HOEHE)
                        End If
                    End If
            End Select

        Catch ex As Exception

            'Fehlervariable auf wahr (Default ist falsch)
            Fehler = True

            'da hier das Limit noch nicht bestimmt werden kann, Eintrag in Limittabelle verhindern
            POT_ID = PotenzierungsartEnumeration.GreaterE
            ' 9999999 is the E-Max value used throughout this method.
            POT_HOEHE = 9999999

            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ClassModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        'wenn kein Grenzwert festgestellt worden ist, dann ist das Limit E600 und E-Max
        If POT_ID = PotenzierungsartEnumeration.PotenzartUnknown Then
            POT_ID = PotenzierungsartEnumeration.GreaterE
            POT_HOEHE = 9999999
        End If

        ' True even when no limit row exists. False only after an exception, with the limit set to
        ' GreaterE 9999999.
        Return Not Fehler

    End Function

End Class
