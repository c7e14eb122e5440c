' Edits, for one chosen category, how local payroll codes map to codes from RMIP reference tables,
' all in a single virtual grid. locChama is copied once from glbItemSelect at load, and it picks
' the source table, the reference value list and the mapping table for every later read, save and
' delete. Leitura fills locArray with one entry per local code (code, description, mapped value),
' and the grid reads each cell back through trgRMIP_Fetch. CellValidate writes edits into
' locArray, and Grava replaces the whole mapping table with the entries that have a mapped value.
' Category "9" has extra columns 4 to 9, which can only be edited while the row's column 3 holds a
' value above zero.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Class frmRMIPParametros
    Inherits frmBase

    Dim LoccdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Backing store for the grid, filled by Leitura and changed by CellValidate. Index 0 is the
    ''' slot left by ReDim locArray(0), and records fill from index 1, so grid row N reads
    ''' locArray(N). campo1 holds the local code, campo2 the description, campo3 the mapped RMIP
    ''' code, and campo4 to campo9 hold the extra fields used only by category "9".
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Category selector, "1" to "14", taken from glbItemSelect in Form_Load. Every If/ElseIf chain
    ''' in this class branches on it to choose tables, columns and layout. A value outside that
    ''' range matches no branch, which leaves glbSQL as it was before.
    ''' </summary>
    Dim locChama As String
    ''' <summary>
    ''' Holds the UnidadeFederacao lookup that category "7" uses to get the cdUF for its Municipio
    ''' query.
    ''' </summary>
    Dim snpUnidFederacao As DAORecordset
    ''' <summary>
    ''' Guard that makes Leitura do nothing while it is True. Form_Load sets it only around its
    ''' first Limpa_form call, so that call just clears the grid before the layout is set up.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Deletes every row of the current category's mapping table after the user confirms. It then
    ''' clears and reloads the grid, so every row shows an empty mapped value.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo trata_erro

        ' Nothing is changed or reloaded unless the user answers Yes; the pointer is still reset
        ' below.
        If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = 11
            ' The delete runs inside a transaction, so a failed statement can be rolled back and
            ' the table keeps its old rows.
            supBeginTrans()
            ' Same table list as the delete step in Grava; a new category must be added to both
            ' chains and to Leitura.
            If locChama = "1" Then
                glbSQL = "DELETE FROM RMIP2GrauInstrucao"
            ElseIf locChama = "2" Then
                glbSQL = "DELETE FROM RMIP2CargoComConf"
            ElseIf locChama = "3" Then
                glbSQL = "DELETE FROM RMIP2Estadocivil"
            ElseIf locChama = "4" Then
                glbSQL = "DELETE FROM RMIP2MotivoAfastamento"
            ElseIf locChama = "5" Then
                glbSQL = "DELETE FROM RMIP2Vinculo"
            ElseIf locChama = "6" Then
                glbSQL = "DELETE FROM RMIP2NivelEscolad"
            ElseIf locChama = "7" Then
                glbSQL = "DELETE FROM RMIP2Localizacao"
            ElseIf locChama = "8" Then
                glbSQL = "DELETE FROM RMIP2TipoCargo"
            ElseIf locChama = "9" Then
                glbSQL = "DELETE FROM RMIP2Quadro"
            ElseIf locChama = "10" Then
                glbSQL = "DELETE FROM RMIP2Carreira"
            ElseIf locChama = "11" Then
                glbSQL = "DELETE FROM RMIP2Recurso"
            ElseIf locChama = "12" Then
                glbSQL = "DELETE FROM RMIPLocalTrabalhoMunicipio"
            ElseIf locChama = "13" Then
                glbSQL = "DELETE FROM RMIPTipoRegimeVinculo"
            ElseIf locChama = "14" Then
                glbSQL = "DELETE FROM RMIPTipoFundoVinculo"
            End If
            ' supCreateRecordset runs the DELETE; its Boolean result decides between rollback and
            ' commit.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            ' The grid is cleared and then read again, so it shows the emptied mapping at once.
            trgRMIP.Clear()
            Leitura()
        End If

        Screen6.MousePointer = 0
        Exit Sub

trata_erro:
        ' supVerificaErro decides the outcome: 1 re-runs the statement that failed through Resume,
        ' and 2 clears the form. Other results leave the routine with the pointer as it was.
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the grid by emptying the mapping table and inserting one row per locArray entry whose
    ''' campo3 is not blank, all in one transaction. On success it disables the Grava button and
    ''' reloads the grid through Limpa_form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim lnI As Short
        Screen6.MousePointer = 11

        On Error GoTo trata_erro

        ' The delete and every insert share this transaction, so the table is only replaced once
        ' the commit below runs.
        supBeginTrans()
        If locChama = "1" Then
            glbSQL = "DELETE FROM RMIP2GrauInstrucao"
        ElseIf locChama = "2" Then
            glbSQL = "DELETE FROM RMIP2CargoComConf"
        ElseIf locChama = "3" Then
            glbSQL = "DELETE FROM RMIP2Estadocivil"
        ElseIf locChama = "4" Then
            glbSQL = "DELETE FROM RMIP2MotivoAfastamento"
        ElseIf locChama = "5" Then
            glbSQL = "DELETE FROM RMIP2Vinculo"
        ElseIf locChama = "6" Then
            glbSQL = "DELETE FROM RMIP2NivelEscolad"
        ElseIf locChama = "7" Then
            glbSQL = "DELETE FROM RMIP2Localizacao"
        ElseIf locChama = "8" Then
            glbSQL = "DELETE FROM RMIP2TipoCargo"
        ElseIf locChama = "9" Then
            glbSQL = "DELETE FROM RMIP2Quadro"
        ElseIf locChama = "10" Then
            glbSQL = "DELETE FROM RMIP2Carreira"
        ElseIf locChama = "11" Then
            glbSQL = "DELETE FROM RMIP2Recurso"
        ElseIf locChama = "12" Then
            glbSQL = "DELETE FROM RMIPLocalTrabalhoMunicipio"
        ElseIf locChama = "13" Then
            glbSQL = "DELETE FROM RMIPTipoRegimeVinculo"
        ElseIf locChama = "14" Then
            glbSQL = "DELETE FROM RMIPTipoFundoVinculo"
        End If

        ' If the delete fails, the inserts are skipped and control goes to the error handler.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo trata_erro

        ' Loop starts at 0 and includes the placeholder slot; it adds no row because the campo3
        ' test below skips entries without a mapped value.
        For lnI = 0 To UBound6(locArray, 1)
            ' Rows left unmapped are not inserted. Since the table was emptied above, clearing
            ' column 3 in the grid removes that mapping on save.
            If Trim(locArray(lnI).campo3) <> "" Then
                If locChama = "1" Then
                    glbSQL = "INSERT INTO RMIP2GrauInstrucao (cdGrauInstrucao,cdGrauInstrucaoRMIP) "
                    ' Only the first three characters of campo3 are parsed. For "007" Val gives 7;
                    ' for "12-X", Mid gives "12-" and Val stops at the dash, giving 12. campo1
                    ' goes into the SQL text without Val.
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "2" Then
                    glbSQL = "INSERT INTO RMIP2CargoComConf (cdCargo,cdCargoConfRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "3" Then
                    glbSQL = "INSERT INTO RMIP2Estadocivil (cdEstadoCivil,cdEstadoCivilRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "4" Then
                    glbSQL = "INSERT INTO RMIP2MotivoAfastamento (cdMotivoAfastamento,cdMotivoAfastRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "5" Then
                    glbSQL = "INSERT INTO RMIP2Vinculo (cdVinculo,cdVinculoRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "6" Then
                    glbSQL = "INSERT INTO RMIP2NivelEscolad (cdNivelEscolad,cdNivelEscoladRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "7" Then
                    glbSQL = "INSERT INTO RMIP2Localizacao (cdLocalizacao,cdLocalizacaoRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "8" Then
                    glbSQL = "INSERT INTO RMIP2TipoCargo (cdTipoCargo,cdCargoComissaoRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "9" Then
                    ' Category "9" writes all eight columns. Numeric fields go through Val, so a
                    ' blank campo4, campo5, campo6 or campo9 is written as 0, which matches how
                    ' Leitura turns 0 back into a blank.
                    glbSQL = "INSERT INTO RMIP2Quadro (cdCargo,cdQuadroRMIP, cdCarreira, cdCargoEfetivo, cdFuncaoCargo, inClasse, inSerie, nrReferencia) "
                    glbSQL = glbSQL & " VALUES (" & Val(locArray(lnI).campo1) & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & "," & Val(locArray(lnI).campo4) & ","
                    ' campo7 and campo8 are written as text in double quotes, with supDuplicaAspas
                    ' applied to their contents first; the others are plain numbers.
                    glbSQL = glbSQL & Val(locArray(lnI).campo5) & "," & Val(locArray(lnI).campo6) & ",""" & supDuplicaAspas(locArray(lnI).campo7) & ""","
                    glbSQL = glbSQL & """" & supDuplicaAspas(locArray(lnI).campo8) & """," & Val(locArray(lnI).campo9)
                    glbSQL = glbSQL & ")"
                ElseIf locChama = "10" Then
                    glbSQL = "INSERT INTO RMIP2Carreira (cdCargo,cdCarreiraRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "11" Then
                    glbSQL = "INSERT INTO RMIP2Recurso (cdVerba,cdRecursoRMIP) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "12" Then
                    glbSQL = "INSERT INTO RMIPLocalTrabalhoMunicipio (cdMunicipio,cdLocalTrabalho) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 3)) & ")"
                ElseIf locChama = "13" Then
                    glbSQL = "INSERT INTO RMIPtipoRegimeVinculo (cdVinculo,cdRegime) "
                    ' Categories "13" and "14" parse only the first character. "3" becomes 3, and
                    ' "12" becomes 1.
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 1)) & ")"
                ElseIf locChama = "14" Then
                    glbSQL = "INSERT INTO RMIPtipoFundoVinculo (cdVinculo,cdFundo) "
                    glbSQL = glbSQL & " VALUES (" & locArray(lnI).campo1 & "," & Val(Mid(locArray(lnI).campo3, 1, 1)) & ")"
                End If
                ' An insert that fails jumps to the handler before supCommitTrans is reached.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo trata_erro
            End If
        Next lnI

        ' The commit is only reached when the delete and every insert have succeeded.
        supCommitTrans()
        ' Grava stays disabled until the next grid click enables it again in trgRMIP_Click.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Screen6.MousePointer = 0
        ' Reloads from the database so the grid shows what was saved, with values formatted the
        ' way Leitura formats them.
        Limpa_form()

        Exit Sub

trata_erro:
        ' 1 retries the failing statement through Resume, and 2 resets the mouse pointer. Neither
        ' branch calls supRollback.
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2
                Screen6.MousePointer = 0
        End Select
    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits by reloading the category from the database.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the form for the category in glbItemSelect: it sizes the window and grid against
    ''' mdiPrincipal, sets up the column 3 value list, then loads the data. The order of steps
    ''' matters because Leitura needs the value-list column chosen first.
    ''' </summary>
    Private Sub Form_Load()
        Try
            ' With the flag True, the Limpa_form call below only clears the grid; the real load
            ' waits until the layout is done.
            glfPrimeiraVez = True

            Screen6.MousePointer = 11

            ' The category is fixed for the life of the form; later changes to glbItemSelect do
            ' not affect it.
            locChama = glbItemSelect

            Me.Icon = mdiPrincipal.Icon

            Call Limpa_form()

            Me.Left = 1
            Me.Top = 1

            ' Each category gets its own size, measured from the main window. Categories "3" and
            ' "8" keep their designed size, and "9" is the widest because it shows more columns.
            If locChama = "1" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "2" Then
                Me.Width = mdiPrincipal.Width - 5000
                trgRMIP.Width = Me.Width - 300
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "3" Then
            ElseIf locChama = "4" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "5" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "6" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "7" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "8" Then
            ElseIf locChama = "9" Then

                ' Category "9" renames column 3 and shows columns 4 to 9, which the other
                ' categories leave hidden, for the extra fields in RMIP2Quadro.
                Me.Caption = "Quadro - Cargo (3.34 a 3.40)"

                Me.trgRMIP.ColumnWidth(2) = 38
                Me.trgRMIP.ColumnName(3) = "Quadro"
                Me.trgRMIP.ColumnWidth(3) = 26
                Me.trgRMIP.ColumnHeaderAlign(3) = SUControls.SUGridAlignment.LeftJustify

                Me.trgRMIP.ColumnVisible(4) = True
                Me.trgRMIP.ColumnWidth(4) = 29
                Me.trgRMIP.ColumnVisible(5) = True
                Me.trgRMIP.ColumnWidth(5) = 36
                Me.trgRMIP.ColumnVisible(6) = True
                Me.trgRMIP.ColumnWidth(6) = 42
                Me.trgRMIP.ColumnVisible(7) = True
                Me.trgRMIP.ColumnVisible(8) = True
                Me.trgRMIP.ColumnVisible(9) = True

                ' The grid is kept 300 narrower and 1000 shorter than the form, the same margins
                ' the other categories use.
                Me.Width = mdiPrincipal.Width - 400
                Me.Height = mdiPrincipal.Height - 1850

                trgRMIP.Width = Me.Width - 300
                trgRMIP.Height = Me.Height - 1000

            ElseIf locChama = "10" Then
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000

            ElseIf locChama = "11" Then
                Me.Width = mdiPrincipal.Width - 7000
                trgRMIP.Width = Me.Width - 300
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "12" Then
                Me.Width = mdiPrincipal.Width - 7000
                trgRMIP.Width = Me.Width - 300
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "13" Then
                Me.Width = mdiPrincipal.Width - 7000
                trgRMIP.Width = Me.Width - 300
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            ElseIf locChama = "14" Then
                Me.Width = mdiPrincipal.Width - 7000
                trgRMIP.Width = Me.Width - 300
                Me.Height = mdiPrincipal.Height - 2000
                trgRMIP.Height = Me.Height - 1000
            End If

            ' Column 3 gets a value list before Leitura runs; Leitura then fills that list from
            ' the RMIP reference table.
            trgRMIP.VListColumn = 3
            trgRMIP.VListStyle = 17
            ' The flag is cleared just before the call, so this Leitura run performs the full
            ' load.
            glfPrimeiraVez = False
            Call Leitura()

            ' Puts the cursor on the first data row in the mapped-code column.
            trgRMIP.ColumnIndex = 3
            trgRMIP.RowIndex = 1

            Screen6.MousePointer = 0

            Call supCentralizaForm(Me)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Loads one category in two phases. First it fills the value lists: column 3 from the RMIP
    ''' reference table, and for "9" also columns 4, 5, 6, 8 and 9. Then it rebuilds locArray from
    ''' the local source table and reads each entry's mapped value from the mapping table. It does
    ''' nothing while glfPrimeiraVez is True, and on a failed query it jumps to the empty label at
    ''' the end.
    ''' </summary>
    Private Sub Leitura()
        Dim snpRecordset As DAORecordset
        Dim snpParametro As DAORecordset

        ' Skipped during the first Form_Load call, so the grid is only cleared then.
        If Not glfPrimeiraVez Then
            If locChama = "1" Then
                glbSQL = "SELECT * FROM RMIPGrauInstrucao ORDER BY cdGrauInstrucao"
            ElseIf locChama = "2" Then
                glbSQL = "SELECT * FROM RMIPCargoComConf ORDER BY cdCargo"
            ElseIf locChama = "3" Then
                glbSQL = "SELECT * FROM RMIPEstadoCivil ORDER BY cdEstadoCivil"
            ElseIf locChama = "4" Then
                glbSQL = "SELECT * FROM RMIPMotivoAfastamento ORDER BY cdAfastamento"
            ElseIf locChama = "5" Then
                glbSQL = "SELECT * FROM RMIPVinculo ORDER BY cdVinculo"
            ElseIf locChama = "6" Then
                glbSQL = "SELECT * FROM RMIPNivelEscolad ORDER BY cdNivel"
            ElseIf locChama = "7" Then
                glbSQL = "SELECT * FROM RMIPLocalizacao ORDER BY cdLocalizacao"
            ElseIf locChama = "8" Then
                glbSQL = "SELECT * FROM RMIPCargoComissaoConfianca ORDER BY cdCargoComissao"
            ElseIf locChama = "9" Then
                glbSQL = "SELECT * FROM RMIPQuadro ORDER BY cdQuadro"
            ElseIf locChama = "10" Then
                glbSQL = "SELECT * FROM RMIPCarreira ORDER BY cdCarreira"
            ElseIf locChama = "11" Then
                glbSQL = "SELECT * FROM RMIPRecurso ORDER BY cdRecurso"
            ElseIf locChama = "12" Then
                glbSQL = "SELECT * FROM RMIPLocalTrabalho ORDER BY dsLocalizacao"
            ElseIf locChama = "13" Then
                glbSQL = "SELECT * FROM RMIPTipoRegime ORDER BY cdRegime"
            ElseIf locChama = "14" Then
                glbSQL = "SELECT * FROM RMIPTipoFundo ORDER BY cdFundo"
            End If

            ' A dynaset is opened on the reference table; its rows become the column 3 value list.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro
            Dim lnI As Short
            ' Entry 1 of each list is blank and the records start at entry 2.
            trgRMIP.VListText(1) = ""
            lnI = 2
            ' For these categories entry 2 is blanked, and the loop below then writes the first
            ' record to that same index.
            If locChama = "2" Or locChama = "4" Or locChama = "11" Then
                trgRMIP.VListData(lnI) = ""
                trgRMIP.VListText(lnI) = ""
            ElseIf locChama = "9" Then
                trgRMIP.VListData(lnI) = ""
            End If
            ' Each record adds one list entry. Data is the code formatted by Format6, and Text is
            ' usually the code, a dash, then the description; category "1" shows the description
            ' alone.
            Do While Not snpRecordset.EOF
                If locChama = "1" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("CdGrauInstrucao").Value, "#", 0, 0)
                    trgRMIP.VListText(lnI) = snpRecordset("DsGrauInstrucao").Value
                ElseIf locChama = "2" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdCargo").Value, "##0", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdCargo").Value, "##0", 0, 0) & "-" & snpRecordset("dsCargo").Value
                ElseIf locChama = "3" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdEstadoCivil").Value, "###", 0, 0)
                    ' The shown text pads the code to three digits while the data does not. For
                    ' example, code 5 has the data "5" and the text "005-" plus the description.
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdEstadoCivil").Value, "000", 0, 0) & "-" & snpRecordset("dsEstadoCivil").Value
                ElseIf locChama = "4" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdAfastamento").Value, "##0", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdAfastamento").Value, "##0", 0, 0) & "-" & snpRecordset("dsAfastamento").Value
                ElseIf locChama = "5" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdVinculo").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdVinculo").Value, "000", 0, 0) & "-" & snpRecordset("dsVinculo").Value
                ElseIf locChama = "6" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdNivel").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdNivel").Value, "0", 0, 0) & "-" & snpRecordset("dsNivel").Value
                ElseIf locChama = "7" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdLocalizacao").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdLocalizacao").Value, "0", 0, 0) & "-" & snpRecordset("dsLocalizacao").Value
                ElseIf locChama = "8" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdCargoComissao").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdCargoComissao").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsCargoComissao").Value)
                ElseIf locChama = "9" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdQuadro").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdQuadro").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsQuadro").Value)
                ElseIf locChama = "10" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdcarreira").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdcarreira").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsCarreira").Value)
                ElseIf locChama = "11" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdRecurso").Value, "#0", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdRecurso").Value, "#0", 0, 0) & "-" & Trim(snpRecordset("dsRecurso").Value)
                ElseIf locChama = "12" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdLocalizacao").Value, "000", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdLocalizacao").Value, "000", 0, 0) & "-" & Trim(snpRecordset("dsLocalizacao").Value)
                ElseIf locChama = "13" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdRegime").Value, "##0", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdRegime").Value, "##0", 0, 0) & "-" & Trim(snpRecordset("dsRegime").Value)
                ElseIf locChama = "14" Then
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdFundo").Value, "##0", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdFundo").Value, "##0", 0, 0) & "-" & Trim(snpRecordset("dsFundo").Value)
                End If
                lnI = lnI + 1
                snpRecordset.MoveNext()

            Loop
            snpRecordset.Close()

            ' Category "9" also needs lists for columns 4, 5, 6, 8 and 9. Each block switches
            ' VListColumn first so that the following entries go to that column, with a blank
            ' entry 1.
            If locChama = "9" Then

                ' Column 4 lists RMIP_CARREIRA; a failed query leaves Leitura at once, before
                ' locArray is rebuilt.
                trgRMIP.VListColumn = 4
                trgRMIP.VListStyle = 17
                trgRMIP.VListText(1) = ""
                trgRMIP.VListData(1) = ""
                lnI = 2
                glbSQL = "SELECT * FROM RMIP_CARREIRA ORDER BY cdCarreira "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then Exit Sub
                Do While Not snpRecordset.EOF
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdcarreira").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdcarreira").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsCarreira").Value)
                    lnI = lnI + 1
                    snpRecordset.MoveNext()

                Loop

                trgRMIP.VListColumn = 5
                trgRMIP.VListStyle = 17
                trgRMIP.VListText(1) = ""
                trgRMIP.VListData(1) = ""
                lnI = 2
                glbSQL = "SELECT * FROM RMIP_CargoEfetivo ORDER BY cdEfetivo "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then Exit Sub
                Do While Not snpRecordset.EOF
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdEfetivo").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdEfetivo").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsEfetivo").Value)
                    lnI = lnI + 1
                    snpRecordset.MoveNext()

                Loop

                trgRMIP.VListColumn = 6
                trgRMIP.VListStyle = 17
                trgRMIP.VListText(1) = ""
                trgRMIP.VListData(1) = ""
                lnI = 2
                glbSQL = "SELECT * FROM RMIP_FuncaoCargo ORDER BY cdFuncaoCargo "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then Exit Sub
                Do While Not snpRecordset.EOF
                    trgRMIP.VListData(lnI) = Format6(snpRecordset("cdFuncaoCargo").Value, "###", 0, 0)
                    trgRMIP.VListText(lnI) = Format6(snpRecordset("cdFuncaoCargo").Value, "###", 0, 0) & "-" & Trim(snpRecordset("dsFuncaoCargo").Value)
                    lnI = lnI + 1
                    snpRecordset.MoveNext()

                Loop

                ' Column 8 offers a fixed list: a blank entry, then A, B and C. These are the same
                ' letters the KeyPress filter accepts there.
                trgRMIP.VListColumn = 8
                trgRMIP.VListStyle = 17
                trgRMIP.VListText(1) = ""
                trgRMIP.VListData(1) = ""
                trgRMIP.VListData(2) = "A"
                trgRMIP.VListText(2) = "A"
                trgRMIP.VListData(3) = "B"
                trgRMIP.VListText(3) = "B"
                trgRMIP.VListData(4) = "C"
                trgRMIP.VListText(4) = "C"

                ' Column 9 offers a fixed list of 18 entries, with a blank first.
                trgRMIP.VListColumn = 9
                trgRMIP.VListStyle = 17
                trgRMIP.VListText(1) = ""
                trgRMIP.VListData(1) = ""
                ' Entries 2 to 13 have data and text equal to lnI - 1. Entry 2 gives 1, and entry
                ' 13 gives 12.
                For lnI = 2 To 13
                    trgRMIP.VListData(lnI) = lnI - 1
                    trgRMIP.VListText(lnI) = lnI - 1
                Next

                ' Entries 14 to 18 continue the data as "13" to "17", but their text is the
                ' letters A to D and then "0". Only the data is numeric.
                trgRMIP.VListData(14) = "13"
                trgRMIP.VListText(14) = "A"
                trgRMIP.VListData(15) = "14"
                trgRMIP.VListText(15) = "B"
                trgRMIP.VListData(16) = "15"
                trgRMIP.VListText(16) = "C"
                trgRMIP.VListData(17) = "16"
                trgRMIP.VListText(17) = "D"
                trgRMIP.VListData(18) = "17"
                trgRMIP.VListText(18) = "0"

            End If

            ' The array is reset to just the placeholder slot, so records are appended from index
            ' 1 on.
            ReDim locArray(0)
            If locChama = "1" Then
                ' Category "1" needs RMIP2TipoCargo to hold at least one row. If it is empty, a
                ' warning is shown and Leitura stops with only the placeholder slot, without
                ' setting the grid row count.
                glbSQL = "SELECT * FROM RMIP2TipoCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro
                If snpRecordset.EOF Then
                    supSMsgBox("Parametrização do Tipo de Cargo não informado.", vbExclamation)
                    Exit Sub
                End If


                ' Rows come from Cargo; each cdCargo is then used as the cdGrauInstrucao key when
                ' RMIP2GrauInstrucao is looked up.
                glbSQL = "SELECT * FROM Cargo "
                glbSQL = glbSQL & " ORDER BY cdCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro
                Do While Not snpRecordset.EOF
                    ' The array grows by one per record, so UBound6 always points at the entry
                    ' being filled.
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsCargo").Value

                    glbSQL = "SELECT * FROM RMIP2GrauInstrucao WHERE cdGrauInstrucao = " & snpRecordset("cdCargo").Value
                    ' A failed lookup and a missing mapping both give a blank campo3, so the row
                    ' shows as unmapped either way.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdGrauInstrucaoRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "2" Then
                glbSQL = "SELECT * FROM Cargo ORDER BY cdCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsCargo").Value

                    glbSQL = "SELECT * FROM RMIP2CargoComConf WHERE cdCargo = " & snpRecordset("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdCargoConfRMIP").Value, "##0", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "3" Then

                glbSQL = "SELECT * FROM EstadoCivil ORDER BY CdEstadoCivil"
                ' EstadoCivil is read through glbDatabase, not the company connection; its mapping
                ' table is still read from the company connection.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdEstadoCivil").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsEstadoCivil").Value

                    glbSQL = "SELECT * FROM RMIP2EstadoCivil WHERE cdEstadocivil = " & snpRecordset("cdEstadoCivil").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdEstadoCivilRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "4" Then

                glbSQL = "SELECT * FROM MotivoAfastamento ORDER BY CdAfastamento"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdAfastamento").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsAfastamento").Value

                    glbSQL = "SELECT * FROM RMIP2MotivoAfastamento WHERE CdMotivoAfastamento = " & snpRecordset("cdAfastamento").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdMotivoAfastRMIP").Value, "##0", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "5" Then

                glbSQL = "SELECT * FROM VinculoEmpregaticio ORDER BY CdVinculoEmpregaticio"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdVinculoEmpregaticio").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("DsVinculoEmpregaticio").Value

                    glbSQL = "SELECT * FROM RMIP2Vinculo WHERE cdVinculo = " & snpRecordset("cdVinculoEmpregaticio").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdVinculoRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "6" Then

                glbSQL = "SELECT * FROM Cargo ORDER BY cdCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsCargo").Value

                    glbSQL = "SELECT * FROM RMIP2NivelEscolad WHERE cdNivelEscolad = " & snpRecordset("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdNivelEscoladRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "7" Then

                ' Category "7" reads the cdUF for sgUF 'PR' from the company connection. It then
                ' lists the municipalities with that cdUF, sorted by name, from glbDatabase.
                glbSQL = "SELECT cdUF FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE sgUF = 'PR'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpUnidFederacao) Then GoTo trata_erro
                glbSQL = "SELECT cdMunicipio, nmMunicipio FROM Municipio"
                ' The first row of the UF lookup supplies cdUF; there is no EOF check before it is
                ' read.
                glbSQL = glbSQL & " WHERE cdUF = " & snpUnidFederacao("cdUF").Value
                glbSQL = glbSQL & " ORDER BY nmMunicipio"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdMunicipio").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("nmMunicipio").Value

                    glbSQL = "SELECT * FROM RMIP2Localizacao WHERE cdLocalizacao = " & snpRecordset("cdMunicipio").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdLocalizacaoRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "8" Then

                glbSQL = "SELECT * FROM TipoCargo ORDER BY CdTipoCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdTipoCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsTipoCargo").Value

                    glbSQL = "SELECT * FROM RMIP2TipoCargo WHERE CdTipoCargo = " & snpRecordset("cdTipoCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdCargoComissaoRMIP").Value, "#", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "9" Then

                glbSQL = "SELECT * FROM Cargo ORDER BY cdCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsCargo").Value

                    glbSQL = "SELECT * FROM RMIP2Quadro WHERE cdCargo = " & snpRecordset("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                        locArray(UBound6(locArray, 1)).campo4 = ""
                        locArray(UBound6(locArray, 1)).campo5 = ""
                        locArray(UBound6(locArray, 1)).campo6 = ""
                        locArray(UBound6(locArray, 1)).campo7 = ""
                        locArray(UBound6(locArray, 1)).campo8 = ""
                        locArray(UBound6(locArray, 1)).campo9 = ""
                    Else
                        If snpParametro.EOF = True Then
                            locArray(UBound6(locArray, 1)).campo3 = ""
                            locArray(UBound6(locArray, 1)).campo4 = ""
                            locArray(UBound6(locArray, 1)).campo5 = ""
                            locArray(UBound6(locArray, 1)).campo6 = ""
                            locArray(UBound6(locArray, 1)).campo7 = ""
                            locArray(UBound6(locArray, 1)).campo8 = ""
                            locArray(UBound6(locArray, 1)).campo9 = ""
                        Else
                            locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdQuadroRMIP").Value, "###", 0, 0)
                            ' A stored 0 in any of these numeric fields is shown as blank. Grava
                            ' turns blanks back into 0 through Val, so values make the round trip.
                            locArray(UBound6(locArray, 1)).campo4 = If(Val(snpParametro("cdcarreira").Value) = 0, "", Format6(snpParametro("cdcarreira").Value, "###", 0, 0))
                            locArray(UBound6(locArray, 1)).campo5 = If(Val(snpParametro("cdCargoEfetivo").Value) = 0, "", Format6(snpParametro("cdCargoEfetivo").Value, "###", 0, 0))
                            locArray(UBound6(locArray, 1)).campo6 = If(Val(snpParametro("cdFuncaoCargo").Value) = 0, "", Format6(snpParametro("cdFuncaoCargo").Value, "###", 0, 0))
                            ' inClasse and inSerie always go through Format6, with no
                            ' zero-to-blank rule.
                            locArray(UBound6(locArray, 1)).campo7 = Format6(snpParametro("inClasse").Value, "###", 0, 0)
                            locArray(UBound6(locArray, 1)).campo8 = Format6(snpParametro("inSerie").Value, "###", 0, 0)
                            locArray(UBound6(locArray, 1)).campo9 = If(Val(snpParametro("nrReferencia").Value) = 0, "", Format6(snpParametro("nrReferencia").Value, "###", 0, 0))
                        End If
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "10" Then

                glbSQL = "SELECT * FROM Cargo ORDER BY cdCargo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF

                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("dsCargo").Value

                    glbSQL = "SELECT * FROM RMIP2Carreira WHERE cdCargo = " & snpRecordset("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdCarreiraRMIP").Value, "###", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "11" Then

                ' Funding mapping lists every Verba, ordered by TpCategoria descending and then by
                ' code.
                glbSQL = "SELECT * FROM Verba ORDER BY TpCategoria DESC, cdVerba"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdverba").Value
                    ' The description joins the trimmed dsVerba, "  -  " and TpCategoria, so both
                    ' values show in column 2.
                    locArray(UBound6(locArray, 1)).campo2 = Trim(snpRecordset("dsVerba").Value) & "  -  " & snpRecordset("TpCategoria").Value
                    glbSQL = "SELECT * FROM RMIP2Recurso WHERE cdVerba = " & snpRecordset("cdverba").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdRecursoRMIP").Value, "##0", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "12" Then

                ' Category "12" gets the same municipality list as "7" with a single join query on
                ' glbDatabase, matching on sguf 'PR'.
                glbSQL = "SELECT cdMunicipio, nmMunicipio FROM municipio,UnidadeFederacao "
                glbSQL = glbSQL & " WHERE Municipio.cdUF = UnidadeFederacao.cdUF"
                glbSQL = glbSQL + " AND  sguf = 'PR'"
                glbSQL = glbSQL & " ORDER BY nmMunicipio"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdMunicipio").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("nmMunicipio").Value
                    glbSQL = "SELECT * FROM RMIPLocalTrabalhoMunicipio WHERE cdMunIcipio = " & snpRecordset("cdMunicipio").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdlocaltrabalho").Value, "000", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "13" Then

                glbSQL = "SELECT * FROM  VinculoEmpregaticio "
                glbSQL = glbSQL & " ORDER BY cdVinculoEmpregaticio"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdVinculoEmpregaticio").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("DsVinculoEmpregaticio").Value
                    glbSQL = "SELECT * FROM RMIPTipoRegimeVinculo WHERE cdvinculo = " & snpRecordset("cdVinculoEmpregaticio").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdRegime").Value, "##0", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            ElseIf locChama = "14" Then

                glbSQL = "SELECT * FROM  VinculoEmpregaticio "
                glbSQL = glbSQL & " ORDER BY cdVinculoEmpregaticio"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRecordset) Then GoTo trata_erro

                Do While Not snpRecordset.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = snpRecordset("cdVinculoEmpregaticio").Value
                    locArray(UBound6(locArray, 1)).campo2 = snpRecordset("DsVinculoEmpregaticio").Value
                    glbSQL = "SELECT * FROM RMIPTipoFundoVinculo WHERE cdvinculo = " & snpRecordset("cdVinculoEmpregaticio").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParametro) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    ElseIf snpParametro.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpParametro("cdFundo").Value, "##0", 0, 0)
                    End If
                    snpRecordset.MoveNext()
                Loop
                snpRecordset.Close()

            End If

            ' Because slot 0 is unused, the upper bound equals the record count. For 25 records
            ' UBound6 is 25, and grid rows 1 to 25 map to locArray(1) to locArray(25).
            trgRMIP.Rows = UBound6(locArray, 1)
            ' The current row index is saved in the grid's Tag as trimmed text before the cursor
            ' goes back to row 1.
            Me.trgRMIP.Tag = Trim(Str6(trgRMIP.RowIndex))
            trgRMIP.RowIndex = 1
        End If
' A failed query jumps here and Leitura simply ends, leaving locArray and the grid rows as far as
' they were built.
trata_erro:

    End Sub

    ''' <summary>
    ''' Clears the grid and reloads it. Grava, the Limpa button and Form_Load all share it; errors
    ''' go to supTrataErro.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            trgRMIP.Clear()
            Leitura()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Category "9" only: when a cell is clicked, columns 4 to 9 are unlocked if the current row's
    ''' campo3 parses above zero. Otherwise they are locked and the cursor is sent to column 3 of
    ''' the clicked row.
    ''' </summary>
    Private Sub trgRMIP_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgRMIP.ClickOnPoint
        Try
            If locChama = "9" Then
                ' The test reads locArray at the current RowIndex, so it depends on the row the
                ' grid had before the click is applied below.
                If Val(locArray(trgRMIP.RowIndex).campo3) > 0 Then
                    trgRMIP.ColumnEditable(4) = True
                    trgRMIP.ColumnEditable(5) = True
                    trgRMIP.ColumnEditable(6) = True
                    trgRMIP.ColumnEditable(7) = True
                    trgRMIP.ColumnEditable(8) = True
                    trgRMIP.ColumnEditable(9) = True
                    trgRMIP.RowIndex = Row
                    trgRMIP.ColumnIndex = col
                    ' Cancel is set only in the unlocked branch, after the cursor has been put on
                    ' the clicked cell here.
                    Cancel = True
                Else
                    trgRMIP.ColumnEditable(4) = False
                    trgRMIP.ColumnEditable(5) = False
                    trgRMIP.ColumnEditable(6) = False
                    trgRMIP.ColumnEditable(7) = False
                    trgRMIP.ColumnEditable(8) = False
                    trgRMIP.ColumnEditable(9) = False
                    trgRMIP.RowIndex = Row
                    trgRMIP.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Category "9" only: on a column change, columns 4 to 9 are unlocked or locked from the
    ''' current row's campo3. A locked row keeps the cursor in column 3.
    ''' </summary>
    Private Sub trgRMIP_ColumnChange() Handles trgRMIP.ColumnChange
        Try
            If locChama = "9" Then
                If Val(locArray(trgRMIP.RowIndex).campo3) > 0 Then
                    trgRMIP.ColumnEditable(4) = True
                    trgRMIP.ColumnEditable(5) = True
                    trgRMIP.ColumnEditable(6) = True
                    trgRMIP.ColumnEditable(7) = True
                    trgRMIP.ColumnEditable(8) = True
                    trgRMIP.ColumnEditable(9) = True
                    ' Setting ColumnIndex to itself applies the new editable flags to the cell
                    ' that already has the cursor.
                    trgRMIP.ColumnIndex = trgRMIP.ColumnIndex
                Else
                    trgRMIP.ColumnEditable(4) = False
                    trgRMIP.ColumnEditable(5) = False
                    trgRMIP.ColumnEditable(6) = False
                    trgRMIP.ColumnEditable(7) = False
                    trgRMIP.ColumnEditable(8) = False
                    trgRMIP.ColumnEditable(9) = False
                    ' Leaving column 3 of an unmapped row moves to the next row. For example, a
                    ' row with a blank campo3 and the cursor moved to column 4 ends up at column 3
                    ' of the row below.
                    If trgRMIP.ColumnIndex > 3 Then
                        trgRMIP.RowIndex += 1
                    End If
                    trgRMIP.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is virtual: it asks for each cell here, and columns 1 to 9 map to campo1 to campo9
    ''' of locArray(Row). Only column 1 is trimmed.
    ''' </summary>
    Private Sub trgRMIP_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRMIP.Fetch
        Try
            Select Case col
                ' Row is used as a direct index, which works because locArray keeps slot 0 empty
                ' and grid rows start at 1.
                Case 1 : Value = Trim(locArray(Row).campo1)
                Case 2 : Value = locArray(Row).campo2
                Case 3 : Value = locArray(Row).campo3
                Case 4 : Value = locArray(Row).campo4
                Case 5 : Value = locArray(Row).campo5
                Case 6 : Value = locArray(Row).campo6
                Case 7 : Value = locArray(Row).campo7
                Case 8 : Value = locArray(Row).campo8
                Case 9 : Value = locArray(Row).campo9
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Category "9" column 8 accepts only backspace (8), space (32) and the letters A, B, C in
    ''' either case (65 to 67, 97 to 99). Any other key is set to 0 before the grid sees it.
    ''' </summary>
    Private Sub trgRMIP_keyPress(ByRef KeyAscii As Short) Handles trgRMIP.KeyPress
        Try
            If locChama = "9" Then
                If trgRMIP.ColumnIndex = 8 Then
                    If Not (KeyAscii = 8 Or KeyAscii = 65 Or KeyAscii = 66 Or KeyAscii = 67 Or KeyAscii = 97 Or KeyAscii = 98 Or KeyAscii = 99 Or KeyAscii = 32) Then KeyAscii = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs supValidaCampo on the grid when focus leaves it; its result is not used here.
    ''' </summary>
    Private Sub trgRMIP_Leave() Handles trgRMIP.Leave
        Try
            supValidaCampo(trgRMIP)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Category "9" only: when the row changes, columns 4 to 9 are locked or unlocked from the new
    ''' row's campo3. A locked row puts the cursor back in column 3.
    ''' </summary>
    Private Sub trgRMIP_RowChange() Handles trgRMIP.RowChange
        Try
            If locChama = "9" Then
                If Val(locArray(trgRMIP.RowIndex).campo3) > 0 Then
                    trgRMIP.ColumnEditable(4) = True
                    trgRMIP.ColumnEditable(5) = True
                    trgRMIP.ColumnEditable(6) = True
                    trgRMIP.ColumnEditable(7) = True
                    trgRMIP.ColumnEditable(8) = True
                    trgRMIP.ColumnEditable(9) = True
                    trgRMIP.ColumnIndex = trgRMIP.ColumnIndex
                Else
                    trgRMIP.ColumnEditable(4) = False
                    trgRMIP.ColumnEditable(5) = False
                    trgRMIP.ColumnEditable(6) = False
                    trgRMIP.ColumnEditable(7) = False
                    trgRMIP.ColumnEditable(8) = False
                    trgRMIP.ColumnEditable(9) = False
                    trgRMIP.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Commits an edited cell into locArray, provided supValidaCampo accepts the grid. For category
    ''' "9", columns 4 to 9 turn down a value while the row's column 3 parses to 0, so the extra
    ''' fields can only be filled once a Quadro code is set.
    ''' </summary>
    Private Sub trgRMIP_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRMIP.CellValidate
        Try
            ' When validation fails, nothing is stored and Cancel stays False.
            If Not supValidaCampo(trgRMIP) Then
                Exit Sub
            End If

            Select Case col
                ' Column 3 is stored for every category. Setting it unlocks columns 4 to 9, and
                ' blanking it clears campo4 to campo9 and redraws the row, so no extra fields
                ' remain once the mapping is gone.
                Case 3
                    locArray(Row).campo3 = Value
                    trgRMIP.ColumnEditable(4) = True
                    trgRMIP.ColumnEditable(5) = True
                    trgRMIP.ColumnEditable(6) = True
                    trgRMIP.ColumnEditable(7) = True
                    trgRMIP.ColumnEditable(8) = True
                    trgRMIP.ColumnEditable(9) = True
                    ' An all-space value counts as blank, while campo3 keeps the raw Value. Grava
                    ' also trims before its blank test, so that row is skipped on save.
                    If Trim(Value) = "" Then
                        locArray(Row).campo4 = ""
                        locArray(Row).campo5 = ""
                        locArray(Row).campo6 = ""
                        locArray(Row).campo7 = ""
                        locArray(Row).campo8 = ""
                        locArray(Row).campo9 = ""
                        trgRMIP.RefreshRow = Row
                    End If
                Case 4
                    If locChama = "9" Then
                        ' Numeric columns 4 to 6 reject only values that parse above zero.
                        ' Entering "0" or a blank on an unmapped row is accepted and stored.
                        If Val(locArray(Row).campo3) = 0 Then
                            If Val(Value) > 0 Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        locArray(Row).campo4 = Value
                    End If
                Case 5
                    If locChama = "9" Then
                        If Val(locArray(Row).campo3) = 0 Then
                            If Val(Value) > 0 Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        locArray(Row).campo5 = Value
                    End If
                Case 6
                    If locChama = "9" Then
                        If Val(locArray(Row).campo3) = 0 Then
                            If Val(Value) > 0 Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        locArray(Row).campo6 = Value
                    End If
                ' Text columns 7 to 9 reject any non-empty value on an unmapped row, including
                ' "0".
                Case 7
                    If locChama = "9" Then
                        If Val(locArray(Row).campo3) = 0 Then
                            If Value <> "" Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Columns 7 and 8 are stored in upper case, so a typed "b" becomes "B", as
                        ' in the column 8 value list.
                        locArray(Row).campo7 = UCase(Value)
                    End If
                Case 8
                    If locChama = "9" Then
                        If Val(locArray(Row).campo3) = 0 Then
                            If Value <> "" Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        locArray(Row).campo8 = UCase(Value)
                    End If
                Case 9
                    If locChama = "9" Then
                        If Val(locArray(Row).campo3) = 0 Then
                            If Value <> "" Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        locArray(Row).campo9 = Value
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any click on the grid enables Grava; Grava disables it again after a successful save.
    ''' </summary>
    Private Sub trgRMIP_Click() Handles trgRMIP.Click
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub
End Class
