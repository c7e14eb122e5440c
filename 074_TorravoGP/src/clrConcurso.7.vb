' Saves a concurso's job rows to CONC_Cargo, prints a report of concursos with their job rows, and
' drives the lookup buttons of the trgCargo grid. GravarCargos compares the edited list
' concursoCargos against the snapshot concursoCargosClone to decide which rows to delete, update
' or insert. After each write it hands the row to locFactoryTriggerTCE through one reused
' clsContainer. The print routine reads a joined recordset ordered by type, year and job, and
' prints a header each time the year changes. Grid lookups fill shared glb* globals before calling
' the lookup routine, then copy glbItemSelect back into the grid.
Imports GP.DAO
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrConcurso
    Inherits SUControlador

    ''' <summary>
    ''' Writes the grid rows to CONC_Cargo in three passes: deletes first, then updates, then
    ''' inserts. The type and year written to each row come from cboTipo.ListIndex and
    ''' mskConcurso.Text, so the form must still show the concurso being saved.
    ''' </summary>
    Private Sub GravarCargos(ByVal tipoConcurso As Int32, ByVal nroAno As String)
        'tipoConcurso = 0 - Concurso Públco
        'tipoConcurso = 1 - Teste Seletivo
        Dim cargosExcluir = New List(Of ConcursoCargo)()
        Dim cargosAlterados = New List(Of ConcursoCargo)()
        Dim cargosNovos = New List(Of ConcursoCargo)()

        ' Rows whose Hash is null or empty are taken as new and go to the INSERT pass.
        cargosNovos.AddRange(concursoCargos.Where(Function(x) String.IsNullOrEmpty(x.Hash)).ToList())


        ' Rows in the snapshot whose CdCargo no longer appears in concursoCargos are deleted.
        ' Matching is by CdCargo only, so a row replaced by another with the same job code is not
        ' deleted.
        cargosExcluir.AddRange(concursoCargosClone.Where(Function(x) concursoCargos.Exists(Function(y) y.CdCargo = x.CdCargo) = False).ToList())

        ' The update set is the rows of concursoCargos whose CdCargo is not among the codes chosen
        ' for deletion.
        cargosAlterados.AddRange(concursoCargos.Where(Function(k) cargosExcluir.Any(Function(e) k.CdCargo = e.CdCargo) = False).ToList())

        ' One container serves every trigger call. Each iteration inserts a record, fills it and
        ' deletes it again, so the container is empty between rows.
        Dim objcontainer = New clsContainer()

        For Each cg In cargosExcluir
            objcontainer.Insert()
            objcontainer.Fields("objCargo").AsObject = cg
            objcontainer.Fields("Evento").AsString = "InformarObjetosParaTrigger"
            ' The trigger is told about the row and asked to remove it while the row still exists
            ' in CONC_Cargo. The SQL DELETE runs only afterwards.
            locFactoryTriggerTCE.Evento(objcontainer)
            locFactoryTriggerTCE.Excluir(objcontainer)
            objcontainer.Delete()
            ' Deletes by the ID held in the object, not by type, year and job code.
            funExecutaSQLEx(String.Format("DELETE FROM CONC_Cargo WHERE ID = {0}", cg.Id), 512, glbDatabaseEmpresaODBC)
        Next

        ' Each update rewrites every column of the row by ID. Numbers go through
        ' supConverteNumeroFormatoAmericano. Empty dates become NULL and the rest become
        ' #mm/dd/yyyy# literals. supDuplicaAspas doubles the quotes in DsObs so it fits inside the
        ' double-quoted literal. An Id_CargoFuncao whose Val is 0, for example an empty string, is
        ' written as Null.
        For Each ca In cargosAlterados
            funExecutaSQLEx(String.Format(
                            "
UPDATE CONC_Cargo SET
    cdTipoConcurso = {0},
    cdNroAno = {1},
    cdCargo = {2},
    cdVinculoEmpregaticio = {3},
    cdEstruturaSalarial = {4},
    cdGrupoFaixaSalarial = {5},
    nrSequenciaFaixa = {6},
    cdTipoProva = {7},
    nrVagas = {8},
    nrVagasDeficientes = {9},
    pcVagasDeficientes = {10},
    nrVagasCotaRacial = {11},
    pcVagasCotaRacial = {12},
    dtHomologacao = {13},
    cdLeiDecreto = {14},
    dtResultado = {15},
    dsObs = ""{16}"",
    CdNivelCargo = {17},
    TpQuadro = {18},
    ID_CARGOFUNCAO = {19}
WHERE ID = {20}",
                cboTipo.ListIndex, mskConcurso.Text, ca.CdCargo,
                ca.CdVinculoEmpregaticio, ca.CdEstruturaSalarial,
                ca.CdGrupoFaixaSalarial, ca.NrSequenciaFaixa, ca.CdTipoProva,
                supConverteNumeroFormatoAmericano(ca.NrVagas),
                supConverteNumeroFormatoAmericano(ca.NrVagasDeficientes),
                supConverteNumeroFormatoAmericano(ca.PcVagasDeficientes),
                supConverteNumeroFormatoAmericano(ca.NrVagasCotaRacial),
                supConverteNumeroFormatoAmericano(ca.PcVagasCotaRacial),
                If(ca.DtHomologacao = "",
                "NULL",
                "#" & VB6Methods.Format6(ca.DtHomologacao, "mm/dd/yyyy", 0, 0) & "#"), ca.CdLeiDecreto,
                If(ca.DtResultado = "",
                "NULL",
                "#" & VB6Methods.Format6(ca.DtResultado, "mm/dd/yyyy", 0, 0) & "#"),
                supDuplicaAspas(ca.DsObs),
                ca.CdNivelCargo, ca.TpQuadro, If(Val(ca.Id_CargoFuncao) = 0, "Null", ca.Id_CargoFuncao), ca.Id), 0, glbDatabaseEmpresaODBC)

            ' The trigger save runs after the UPDATE, so it sees the row as already written.
            objcontainer.Insert()
            objcontainer.Fields("objCargo").AsObject = ca
            objcontainer.Fields("Evento").AsString = "InformarObjetosParaTrigger"
            locFactoryTriggerTCE.Evento(objcontainer)
            locFactoryTriggerTCE.Gravar(True, objcontainer)
            objcontainer.Delete()
        Next

        ' Uses the same value formatting as the update pass. ID is left out of the column list so
        ' the database assigns it.
        For Each cn In cargosNovos
            funExecutaSQLEx(String.Format(
     "
INSERT INTO CONC_Cargo (
    cdTipoConcurso,
    cdNroAno,
    cdCargo,
    cdVinculoEmpregaticio,
    cdEstruturaSalarial,
    cdGrupoFaixaSalarial,
    nrSequenciaFaixa,
    cdTipoProva,
    nrVagas,
    nrVagasDeficientes,
    pcVagasDeficientes,
    nrVagasCotaRacial,
    pcVagasCotaRacial,
    dtHomologacao,
    cdLeiDecreto,
    dtResultado,
    dsObs,
    CdNivelCargo, 
    TpQuadro, 
    ID_CARGOFUNCAO) 
VALUES ( 
    {0},
    {1},
    {2},
    {3},
    {4},
    {5},
    {6},
    {7},
    {8},
    {9},
    {10},
    {11},
    {12},
    {13},
    {14},
    {15},
     ""{16}"",
     {17},
     {18},
     {19})",
         cboTipo.ListIndex, mskConcurso.Text, cn.CdCargo, cn.CdVinculoEmpregaticio, cn.CdEstruturaSalarial,
         cn.CdGrupoFaixaSalarial, cn.NrSequenciaFaixa, cn.CdTipoProva,
         supConverteNumeroFormatoAmericano(cn.NrVagas),
         supConverteNumeroFormatoAmericano(cn.NrVagasDeficientes),
         supConverteNumeroFormatoAmericano(cn.PcVagasDeficientes),
         supConverteNumeroFormatoAmericano(cn.NrVagasCotaRacial),
         supConverteNumeroFormatoAmericano(cn.PcVagasCotaRacial),
         If(cn.DtHomologacao = "",
         "NULL",
         "#" & VB6Methods.Format6(cn.DtHomologacao, "mm/dd/yyyy", 0, 0) & "#"), cn.CdLeiDecreto,
         If(cn.DtResultado = "",
         "NULL",
         "#" & VB6Methods.Format6(cn.DtResultado, "mm/dd/yyyy", 0, 0) & "#"),
         supDuplicaAspas(cn.DsObs),
         cn.CdNivelCargo, cn.TpQuadro, If(Val(cn.Id_CargoFuncao) = 0, "Null", cn.Id_CargoFuncao)), 0, glbDatabaseEmpresaODBC)

            ' Reads the identity produced by the INSERT just executed and stores it in the object
            ' before the trigger call, so the trigger gets the new ID. It is read right after the
            ' INSERT, before any other statement runs on the connection.
            cn.Id = glbDatabaseEmpresaODBC.ObterIdentityInserido
            objcontainer.Insert()
            objcontainer.Fields("objCargo").AsObject = cn
            objcontainer.Fields("Evento").AsString = "InformarObjetosParaTrigger"
            locFactoryTriggerTCE.Evento(objcontainer)
            locFactoryTriggerTCE.Gravar(True, objcontainer)
            objcontainer.Delete()
        Next

    End Sub

    ''' <summary>
    ''' Clears the form and returns focus to cboTipo after a save.
    ''' </summary>
    Private Sub SaidaGravacao()

        Call Limpa_form()
        Call supVoltaCampo(cboTipo)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Prints every concurso, or only the selected type. The year from mskConcurso is applied only
    ''' when a type is also selected and the mask is not empty.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim Sql As String
        Dim supRecordset As DAORecordset = Nothing
        Dim nrNroAno As Double
        Dim strTipoConc As String = ""

        Try

            ' Implicit inner joins link each concurso to its job rows, the job description, the
            ' test type and the publication place, so a job row missing any of those lookups is
            ' left out. Both concurso tables carry dtHomologacao and cdLeiDecreto, so aliases keep
            ' the concurso values apart from the job values.
            Sql = "SELECT CONC_Concurso.*, CONC_Cargo.*, Cargo.dsCargo, CONC_TipoProva.dsTipoProva, CONC_LocalPublicacao.dsLocalPublicacao,
                             CONC_Concurso.dtHomologacao AS dtHomologacaoConc,
                             CONC_Cargo.dtHomologacao    AS dtHomologacaoCargo,
                             CONC_Concurso.dtHomologacao AS dtHomologacaoConc,
                             CONC_Concurso.cdLeiDecreto  AS cdLeiDecretoConc,
                             CONC_Cargo.cdLeiDecreto     AS cdLeiDecretoCargo
                        FROM CONC_Concurso, CONC_Cargo, Cargo, CONC_TipoProva, CONC_LocalPublicacao
                       WHERE CONC_Concurso.cdTipoConcurso    = CONC_Cargo.cdTipoConcurso
                         AND CONC_Concurso.cdNroAno          = CONC_Cargo.cdNroAno
                         AND CONC_Cargo.cdCargo              = Cargo.cdCargo
                         AND CONC_Cargo.cdTipoProva          = CONC_TipoProva.cdTipoProva
                         AND CONC_Concurso.cdLocalPublicacao = CONC_LocalPublicacao.cdLocalPublicacao"

            If cboTipo.ListIndex >= 0 Then
                Sql = Sql & " AND CONC_Concurso.cdTipoConcurso = " & cboTipo.ListIndex
                If mskConcurso.Text <> "" Then
                    Sql = Sql & " AND CONC_Concurso.cdNroAno   = " & mskConcurso.Text
                End If
            End If

            ' The loop's year-change header relies on this ordering to keep each year's rows
            ' together.
            Sql = Sql & " ORDER BY CONC_Concurso.cdTipoConcurso,CONC_Concurso.cdNroAno, CONC_Cargo.cdCargo "

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, supRecordset) Then
                Exit Sub
            End If

            ' On an empty result it shows a message, closes the recordset and leaves before the
            ' hourglass is set.
            If supRecordset.EOF Then
                Call supSMsgBox("Não existem registros para imprimir.", vbExclamation)
                supRecordset.Close()
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The title uses the type of the first row only: 0 prints Concurso Público and any
            ' other value prints Processo Seletivo.
            If supRecordset("cdTipoConcurso").Value = 0 Then
                strTipoConc = "Concurso Público"
            Else
                strTipoConc = "Processo Seletivo"
            End If

            ' If initialisation fails, control jumps to FimRelatorio, which still closes the
            ' recordset and resets the form.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & strTipoConc & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@  Nro/Ano   Decreto Lei Publicação Local Homologação  Validade  Prorrogação Dias Vigência@>", Nothing) Then
                GoTo FimRelatorio
            End If

            ' From here on strTipoConc is reused as a 132-character print buffer. supMontaLinha
            ' places each value using the width, alignment flag and start column passed to it.
            strTipoConc = Space(132)
            Call supMontaLinha(strTipoConc, "       Cargo Descrição                      Vínculo Prova  Vagas Homologação Decreto Lei Data Resultado  Valor Salarial", 132, "E", 1)
            Call supImprimeLinha(strTipoConc, "")

            Dim cdTipoConcurso As Int16 = supRecordset("cdTipoConcurso").Value
            ' nrNroAno holds the last year printed. Starting at 0 prints a year header before the
            ' first row unless that row's cdNroAno is 0.
            nrNroAno = 0

            While Not supRecordset.EOF

                ' Cancelling leaves the loop but still finalises the report and closes the
                ' recordset.
                If glbRelatorioCancelado Then
                    Exit While
                End If
                ' After a page break, the column header and a blank line are printed again.
                If glbSaltouPagina Then
                    strTipoConc = Space(132)
                    Call supMontaLinha(strTipoConc, "       Cargo Descrição                      Vínculo Prova  Vagas Homologação Decreto Lei Data Resultado  Valor Salarial", 132, "E", 1)
                    Call supImprimeLinha(strTipoConc, "")
                    strTipoConc = Space(132)
                    Call supImprimeLinha(strTipoConc, "")

                End If
                ' When the year changes, a blank line and the concurso's header line are printed.
                ' nrNroAno is then updated so later job rows of that year skip this block.
                If nrNroAno <> supRecordset("cdNroAno").Value Then
                    strTipoConc = Space(132)
                    Call supImprimeLinha(strTipoConc, "")

                    strTipoConc = Space(132)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdNroAno").Value, "0000/0000", 0, 0), 9, "D", 2)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdLeiDecretoConc").Value, "0000/000000", 0, 0), 11, "D", 13)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtPublicacao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 25)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdLocalPublicacao").Value, "###0", 0, 0), 4, "D", 37)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtHomologacaoConc").Value, "dd/mm/yyyy", 0, 0), 10, "D", 43)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtValidade").Value, "dd/mm/yyyy", 0, 0), 10, "D", 54)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtProrrogacao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 66)
                    Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("qtDiasVigencia").Value, "####", 0, 0), 4, "D", 81)
                    Call supImprimeLinha(strTipoConc, "")
                    nrNroAno = supRecordset("cdNroAno").Value
                End If

                ' Prints one line per job row. dsCargo is cut to 30 characters to fit its column.
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdCargo").Value, "###0", 0, 0), 4, "D", 9)
                Call supMontaLinha(strTipoConc, Mid(supRecordset("dsCargo").Value, 1, 30), 30, "E", 14)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdVinculoEmpregaticio").Value, "###0", 0, 0), 4, "D", 47)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdTipoProva").Value, "###0", 0, 0), 4, "D", 54)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("nrVagas").Value, "###0", 0, 0), 4, "D", 61)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtHomologacaoCargo").Value, "dd/mm/yyyy", 0, 0), 10, "D", 67)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("cdLeiDecretoCargo").Value, "0000/0000", 0, 0), 9, "D", 79)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(supRecordset("dtResultado").Value, "dd/mm/yyyy", 0, 0), 10, "D", 92)
                ' The salary is looked up from the row's structure, group and sequence and passed
                ' through glbParametro before it is formatted.
                glbParametro = ProcuraSalarioConc(supRecordset("cdEstruturaSalarial").Value, supRecordset("cdGrupoFaixaSalarial").Value, supRecordset("nrSequenciaFaixa").Value)
                Call supMontaLinha(strTipoConc, VB6Methods.Format6(glbParametro, "###,###,##0.00", 0, 0), 14, "D", 106)
                Call supImprimeLinha(strTipoConc, "")

                supRecordset.MoveNext()
            End While

            Call supFinalizaRelatorio(Nothing)

' Reached both after normal finalisation and from the GoTo when initialisation fails.
FimRelatorio:
            Call FimRelatorio(supRecordset)
            Exit Sub

        Catch ex As Exception
            ' Errors go to supTrataErro. The Finally block then restores the default cursor, as it
            ' does on every other exit from the Try.
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Closes the report recordset, re-enables the Imprime button and clears the form. Both paths
    ''' that reach here pass an open recordset.
    ''' </summary>
    Private Sub FimRelatorio(ByVal snpRelatorio As DAORecordset)

        snpRelatorio.Close()
        sbbButtonBar.Buttons("Imprime").Enabled = True
        Call Limpa_form()
        Call supVoltaCampo(cboTipo)
        Exit Sub

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try

            ' Resets the form and puts focus back on the type combo.
            Call Limpa_form()
            Call supVoltaCampo(cboTipo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgCargo_CellChange()

        Try
            ' Hands grid edits to supTGCellChange.
            Call supTGCellChange(trgCargo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup that matches the clicked grid column and writes the chosen value back into
    ''' the current cell. RowIndex is treated as 1-based, so row 1 maps to concursoCargos(0).
    ''' </summary>
    Public Sub trgCargo_ButtonClick()
        Try
            Dim cgCargo As ConcursoCargo
            cgCargo = concursoCargos(trgCargo.RowIndex - 1)
            Select Case trgCargo.ColumnIndex
                Case 1 'Cargo
                    Call ConsultaTabela("Cargo", "")
                Case 3 'Nível    
                    ' Custom lookups are set up through shared globals read by supConsultaTabela:
                    ' connection, title, table, displayed fields, column names and widths, return
                    ' field and SQL. Only salary structures that have a CargoSalarioFaixa entry
                    ' for the row's job are offered. Val turns an empty CdCargo into 0.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Nivel do Cargo"
                    glbNomeTabela = "SALARIOESTRUTURA"
                    glbCampo = "cdEstruturaSalarial dsEstruturaSalarial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "9 15"
                    glbRetorno = "cdEstruturaSalarial"
                    glbSQL = "SELECT DISTINCT SALARIOESTRUTURA.cdEstruturaSalarial,SALARIOESTRUTURA.dsEstruturaSalarial
                                FROM SALARIOESTRUTURA , CargoSalarioFaixa
                               WHERE SALARIOESTRUTURA.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial 
                                 AND CargoSalarioFaixa.cdCargo            = " & Val(cgCargo.CdCargo)
                    Call supConsultaTabela("", Nothing)
                Case 5 'Função
                    ' Offers only the functions registered for the row's job.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Função"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "cdFuncao dsFuncao"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "9 15"
                    glbRetorno = "cdFuncao"
                    glbSQL = "SELECT cdFuncao, dsFuncao 
                                FROM CargoFuncao
                               WHERE cdCargo = " & Val(cgCargo.CdCargo)
                    Call supConsultaTabela("", Nothing)
                Case 7  'Grade Salarial
                    Call ConsultaTabela("SalarioEstrutura", "")
                Case 8  'Faixa
                    ' Lists the groups of the row's structure and leaves out group 0. If no
                    ' structure is chosen yet, Val yields 0 and the filter uses structure 0.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Grupo de Faixas"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "[cdEstruturaSalarial] [cdGrupoFaixaSalarial] [NrSequenciaFaixa] [cdFaixaSalarial] [VlFaixaSalarial] [DsFaixaSalarial]"
                    glbNomeColunas = "[Estrutura] [Grupo] [Seq] [Faixa] [Vlr.Referencia] [Nome]"
                    glbTamanhoColunas = "11 8 10 50 12 15"
                    glbRetorno = "cdGrupoFaixaSalarial"
                    glbSQL = String.Format("SELECT cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial 
                                 FROM SalarioFaixa 
                                WHERE cdEstruturaSalarial  = {0}
                                  AND cdGrupoFaixaSalarial > 0
                             ORDER BY cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa", Val(cgCargo.CdEstruturaSalarial))
                    Call supConsultaTabela("", Nothing)
                Case 9 'Sequencia de Faixa
                    ' Sequences are filtered by both the structure and the group of the row, so
                    ' those two columns need values first to get a useful list.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Grupo de Faixas"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "[NrSequenciaFaixa] [cdFaixaSalarial] [VlFaixaSalarial] [DsFaixaSalarial]"
                    glbNomeColunas = "[Seq] [Faixa] [Vlr.Referencia] [Nome]"
                    glbTamanhoColunas = "10 20 12 15"
                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = String.Format("SELECT NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial 
                                 FROM SalarioFaixa 
                                WHERE cdEstruturaSalarial  = {0}
                                  AND cdGrupoFaixaSalarial = {1}
                                  AND cdGrupoFaixaSalarial > 0
                             ORDER BY cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa", Val(cgCargo.CdEstruturaSalarial), Val(cgCargo.CdGrupoFaixaSalarial))
                    Call supConsultaTabela("", Nothing)
                Case 12  'Vinculo
                    Call ConsultaTabela("Vinculo Empregaticio", "")
                Case 13  'Tipo de Prova
                    Call ConsultaTabelaConcurso("Tipo de Prova", "", "", "")
                ' Columns 15 and 17 open a calendar to fill the cell.
                Case 15
                    Call DataCalendarioGrid(trgCargo)
                Case 17
                    Call DataCalendarioGrid(trgCargo)
            End Select

            ' A non-empty glbItemSelect means the lookup returned a value. It is copied into the
            ' cell, TAB moves to the next cell, and the global is reset to Null so a later
            ' cancelled lookup does not reuse the old choice.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgCargo)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
