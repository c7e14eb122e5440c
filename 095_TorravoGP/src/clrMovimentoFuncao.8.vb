' Handles user actions on the trgMovimentoSeleciona grid: a column button opens a lookup, a column
' change skips certain columns, and a row delete is checked before it runs. The button handler
' talks to the lookup routines only through shared glb* globals. Most cases set a title, table,
' field list, headings, return field and SQL, then call supConsultaTabela or ConsultaTabela and
' read the chosen key back from glbItemSelect. Row data lives in LocMovimentoSeq, indexed by the
' grid row, with one campo field per column. A row whose campo25 is "Sim" is locked: columns 1 to
' 23 and deletion do nothing for it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.ComponentModel

Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador

#Region "trgMovimentoSeleciona"

#Region "[TRG] - MovimentoFuncao"


    'grid seleciona
    Sub trgMovimentoSeleciona_ButtonClick()
        ' Starts from a clean lookup state on every click, so a value left over from an earlier
        ' lookup cannot be written into this cell by the shared block at the end.
        Try
            'Qual botao através da coluna

            glbItemSelect = ""
            glbNomeDatabase = ""
            ' Most lookups read the company database. Cases that need another connection (case 15)
            ' or want to be explicit (cases 11, 12, 16, 28) set glbConnect again themselves.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Não permite manipular grid quando já existir efetuação
            If Trim(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo25) = "Sim" Then
                ' For a row already marked "Sim", the click is ignored for columns 1 to 23.
                ' Columns 26, 27 and 28 still open their lookups.
                Select Case trgMovimentoSeleciona.ColumnIndex
                    Case 1 To 23
                        Exit Sub
                End Select
            End If

            Select Case trgMovimentoSeleciona.ColumnIndex
                Case 1 'Matricula


                    ' These globals are cleared before the matrícula dialog so that a cancelled
                    ' dialog leaves them empty. The row is then left untouched, because the write
                    ' below needs glbCdMatricula to be filled and GlbDarExitSub to be empty.
                    glbCdMatricula = "" : glbSqContrato = 0 : GlbDarExitSub = "" : glbnmFuncionario = ""
                    'Chama o formulário para selecionar a matrícula do funcionário
                    Call Objeto_cmdBotaoConsultaMatricula(MyBase.Form, 0, "Grid")
                    glbItemSelect = glbCdMatricula

                    If glbItemSelect <> "" Then
                        'TESTE SE O FUNCIONÁARIO ESTA DEMITIDPP
                        If BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido.", vbExclamation)
                            trgMovimentoSeleciona.Refresh(0)
                            Exit Sub
                        End If
                    End If
                    ' Val turns the returned matrícula into a number. An empty string gives 0.
                    LoccdMatricula = Val(glbCdMatricula)
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        'Exibe os dados da Matrícula no Grid


                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = LoccdMatricula
                        ' Besides the matrícula and contract, the row takes its defaults from the
                        ' header controls. campo3 gets the situation, campo7 and campo8 get the
                        ' cargo code and description, and campo11 and campo12 both get the local.
                        ' campo14 gets only the first character of the payment combo text.
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo2 = glbSqContrato

                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo3 = mskcdSit.Text
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo7 = mskCargo.Text
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo8 = mskCargo.Description
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo11 = mskLocal.Text
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo12 = mskLocal.Text
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo14 = Mid(cboPagamento.Text, 1, 1)
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo15 = mskMotivoSal.Text

                        ' Fields campo16 to campo19 are reset to "0" because they depend on the
                        ' row's cargo and structure. Cases 17 to 19 later filter their lookups
                        ' with Val of campo16 and campo17.
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo16 = "0"
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo17 = "0"
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo18 = "0"
                        LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo19 = "0"

                        ' The contract number is typed into the grid as keystrokes followed by
                        ' TAB, so the grid's own editing path receives it and the cursor moves on.
                        SendKeys(CStr(glbSqContrato) & "{TAB}", False)
                        trgMovimentoSeleciona.Refresh(trgMovimentoSeleciona.RowIndex)


                        glbItemSelect = VB6VariantMethods.Null6

                    End If
                    ' This case fills the row itself, so it leaves before the shared
                    ' supTGItemSelect block at the end.
                    Exit Sub

                Case 2 'Contrato

                    glbSqContrato = 0 : GlbDarExitSub = ""
                    ' The contract dialog works on the matrícula already stored in this row's
                    ' campo1. It reports its result through glbSqContrato and GlbDarExitSub.
                    glbCdMatricula = LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1
                    Call Objeto_Relacionar_Contratos_Da_Matrícula(MyBase.Form)
                    glbItemSelect = glbCdMatricula
                    LoccdMatricula = Val(glbCdMatricula)
                    If GlbDarExitSub = "" Then
                        SendKeys(CStr(glbSqContrato) & "{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                    trgMovimentoSeleciona.Refresh(0)
                    Exit Sub

                Case 3
                    'mskcdSit
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glbTituloConsulta = "Situação"
                    glbNomeTabela = "SituacaoContrato"
                    glbCampo = "[cdSituacaoContrato][DsSituacaoContrato]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdSituacaoContrato"
                    glbSQL = ""
                    supConsultaTabela("", Nothing)
                Case 4

                    ' The titular lookup only opens when the row's situation (campo3) is "2". Case
                    ' 5 applies the same rule.
                    If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo3 <> "2" Then Exit Sub

                    glbTituloConsulta = "Titular"
                    glbNomeTabela = "Funcionario"
                    glbCampo = "@[nmFuncionario] [dsApelido] [cdPessoa] [DtRescisao] [cdMatricula] [sqContrato] [dsCargo] [cdLotacao] [DtAdmissao] [cdVinculoEmpregaticio] [dsVinculoEmpregaticio]"
                    glbNomeColunas = "[Nome] [Apelido] [Código] [Rescisão] [Matrícula] [Contr] [Cargo] [Lotação] [Admissão] [Cód.] [Vínculo]"
                    glbTamanhoColunas = "30 15 12 12 8 5 30 15 12 04 30"
                    glbRetorno = "cdMatricula"
                    glbSQL = ""

                    glbParametro = ""

                    ' Unless the option is on, the lookup keeps only active employees and those
                    ' whose termination falls on or after glbDtRef. The date is written month
                    ' first between # delimiters.
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbParametro = " and (dtrescisao is null"
                        glbParametro = glbParametro & " or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"


                    End If

                    glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, nmFuncionario, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio"

                    glbSQL = glbSQL & " FROM  Pessoa, Lotacao, VinculoEmpregaticio, Cargo, Funcionario "
                    ' The text returned by LIB_FuncionarioPermissao is placed between the FROM
                    ' list and the WHERE clause. It therefore ends up after the table list and
                    ' before the join conditions.
                    glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

                    glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
                    glbSQL = glbSQL & " AND   Lotacao.cdLocal = Funcionario.CdLocal"
                    glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
                    ' Staff are limited to lotações of the main organogram returned by
                    ' BuscaOrganogramaPrincipal. The per-column filter built above is appended
                    ' after the join conditions.
                    glbSQL &= " AND   Lotacao.cdOrganograma = " & BuscaOrganogramaPrincipal()
                    glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                    glbSQL = glbSQL & glbParametro

                    glbSQL = glbSQL & " ORDER BY Pessoa.NmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"

                    Call supConsultaTabela("", Nothing)

                Case 5

                    If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo3 <> "2" Then Exit Sub

                    ' When campo4 contains "-", the character just before the last one is dropped.
                    ' For example, "1234-5" has length 6, so Mid(1, 4) gives "1234" and Mid(6, 1)
                    ' gives "5", and glbParametro becomes "12345". Otherwise campo4 is passed as
                    ' it is.
                    If InStr(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4, "-") Then
                        glbParametro = Mid(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4, 1, VB6Methods.Len6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4) - 2) & Mid(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4, VB6Methods.Len6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4), 1)
                    Else
                        glbParametro = LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo4
                    End If

                    Call ConsultaTabela("Contrato", "")

                    ' An empty selection stores contract 0 and sets GlbDarExitSub to "S". A
                    ' non-empty one is converted with CShort, so it must be numeric and within
                    ' Short range.
                    If glbItemSelect <> "" Then
                        glbSqContrato = CShort(glbItemSelect)
                        GlbDarExitSub = ""
                    Else
                        glbSqContrato = 0
                        GlbDarExitSub = "S"
                    End If

                    LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo5 = glbSqContrato

                    ' Both the edited row and row 0 are refreshed. The case then exits so the
                    ' shared block does not write glbItemSelect into the cell as well.
                    trgMovimentoSeleciona.Refresh(trgMovimentoSeleciona.RowIndex)
                    trgMovimentoSeleciona.Refresh(0)
                    Exit Sub


                Case 7
                    'mskCargo
                    Call ConsultaTabela("Cargo", "")
                Case 9

                    glbTituloConsulta = "Nível do Cargo"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "@nrNivelCargo dsNivelCargo"
                    glbNomeColunas = "[Nível][Descrição]"
                    glbRetorno = "nrNivelcargo"
                    glbSQL = "Select distinct  nrNivelCargo,dsNivelCargo from CargoSalarioFaixa"
                    ' Cargo levels are filtered by the row's cargo code in campo7. If campo7 is
                    ' empty, Val gives 0.
                    glbSQL = glbSQL & " where cdCargo = " & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo7)
                    glbSQL = glbSQL & " order by dsNivelCargo"
                    Call supConsultaTabela("", Nothing)

                Case 10

                    glbTituloConsulta = "Função"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "[CdFuncao][dsFuncao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdFuncao"
                    glbSQL = "Select * from CargoFuncao where cdCargo =" & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo7)
                    ' Only functions without a deactivation date are offered.
                    glbSQL = glbSQL & " and dtDesativacao is null"
                    glbSQL = glbSQL & " order by DsFuncao"
                    Call supConsultaTabela("", Nothing)

                Case 11
                    'mskLocal
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    glbCampo = "Lotacao.cdLocal @dsLocal cdLotacao nmLotacao"
                    glbNomeColunas = "[Local] [Descrição] [Código da Lotação] [Nome da Lotação]"
                    glbTamanhoColunas = "6 20 20 30"
                    glbRetorno = "cdLocal"

                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"

                    ' The UsuarioLocal table and its two join conditions below are added under the
                    ' same LIB_UsuarioLocal test. When it is true, only locals linked to
                    ' glbCdUsuario are listed.
                    If LIB_UsuarioLocal() Then glbSQL = glbSQL & ", UsuarioLocal"

                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And dtDesativacaoLocal is null"

                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If

                    glbSQL = glbSQL & " order by cdLotacao"
                    Call supConsultaTabela("", Nothing)
                Case 12
                    'mskLocal

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    ' Builds the same query as column 11, for the paycheck local column.
                    glbTituloConsulta = "Local do Contra Cheque"
                    glbNomeTabela = "Lotacao"
                    glbCampo = "Lotacao.cdLocal @dsLocal cdLotacao nmLotacao"
                    glbNomeColunas = "[Local] [Descrição] [Código da Lotação] [Nome da Lotação]"
                    glbTamanhoColunas = "6 20 20 30"
                    glbRetorno = "cdLocal"

                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"

                    If LIB_UsuarioLocal() Then glbSQL = glbSQL & ", UsuarioLocal"

                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And dtDesativacaoLocal is null"

                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If

                    glbSQL = glbSQL & " order by cdLotacao"
                    Call supConsultaTabela("", Nothing)

                Case 15 'Motivo
                    'mskMotivoSal
                    glbNomeDatabase = ""
                    ' Unlike the neighbouring cases, the reasons are read through glbDataBaseODBC.
                    ' Rows with inSistema = 'S' are left out.
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Motivo"
                    glbNomeTabela = "MotivoEvolucao"
                    glbCampo = "[CdMotivo][DsMotivo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdMotivo"
                    glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY dsMotivo"
                    Call supConsultaTabela("", Nothing)

                Case 16
                    'mskcdEstruturaSalarial 
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Estrutura"
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "[cdEstruturaSalarial][dsEstruturaSalarial]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEstruturaSalarial"
                    glbSQL = "Select * from SalarioEstrutura order by dsEstruturaSalarial"
                    Call supConsultaTabela("", Nothing)

                Case 17
                    ' The parameter is the structure code from campo16, padded to four digits,
                    ' followed either by the cargo code or by 0. For example, campo16 "3" and
                    ' campo7 "45" give "000345" on Yes and "00030" on No.
                    If supFMsgBox("Vincular Grupo Faixa Salarial ao Cargo?", vbYesNo + vbQuestion, 0) = vbYes Then
                        glbParametro = VB6Methods.Format6(Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo16), "0000", 0, 0) & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo7)
                    Else
                        glbParametro = VB6Methods.Format6(Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo16), "0000", 0, 0) & 0
                    End If
                    Call ConsultaTabela("GrupoSalarioFaixa", "")

                Case 18
                    'mskcdGrupoFaixaSalarial
                    glbTituloConsulta = "Faixa"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[cdGrupoFaixaSalarial][nrSequenciaFaixa][cdEstruturaSalarial][cdFaixaSalarial][nrMesesProgressao][dsFaixaSalarial][vlFaixaSalarial]"
                    glbNomeColunas = "[Grupo] [Sequencia] [Estrutura] [Faixa] [Meses Progr.][Descrição][Valor]"
                    glbTamanhoColunas = "5 10 10 50 15 30 15"
                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = "Select * from SalarioFaixa"
                    ' Faixas are filtered by the structure in campo16 and the group in campo17.
                    ' Both are "0" right after a matrícula is chosen, until they are filled in.
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo16)
                    glbSQL = glbSQL & " and   SalarioFaixa.cdGrupoFaixaSalarial = " & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo17)

                    glbSQL = glbSQL & " order by nrSequenciaFaixa"


                    Call supConsultaTabela("", Nothing)
                Case 26
                    'mskInstalacaoFerias
                    Call ConsultaTabela("InstalacaoFerias", "")
                Case 27 'Vinculo Empregaticio
                    Call ConsultaTabela("Vinculo Empregaticio", "")

                Case 28 'TipoFundoPrevidencia
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Fundo de Previdência"
                    glbNomeTabela = "TipoFundoPrevidencia"
                    glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdFundoPrevidencia"
                    glbSQL = "Select * from TipoFundoPrevidencia order by dsFundoPrevidencia"
                    Call supConsultaTabela("", Nothing)

                Case 19
                    'mskcdGrupoFaixaSalarial
                    glbSQL = "SELECT * FROM CargoSalarioFaixa WHERE cdCargo = " & LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1
                    glbTituloConsulta = "Faixa Limite"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[cdGrupoFaixaSalarial][nrSequenciaFaixa][cdEstruturaSalarial][cdFaixaSalarial][nrMesesProgressao][dsFaixaSalarial][vlFaixaSalarial]"
                    glbNomeColunas = "[Grupo] [Sequencia] [Estrutura] [Faixa] [Meses Progr.][Descrição][Valor]"
                    glbTamanhoColunas = "5 10 10 50 15 30 15"
                    glbRetorno = "nrSequenciaFaixa"
                    ' Runs the same SalarioFaixa query as column 18, for the limit faixa. This
                    ' assignment replaces the glbSQL set a few lines above.
                    glbSQL = "Select * from SalarioFaixa"
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo16)
                    glbSQL = glbSQL & " and   SalarioFaixa.cdGrupoFaixaSalarial = " & Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo17)

                    glbSQL = glbSQL & " order by nrSequenciaFaixa"
                    Call supConsultaTabela("", Nothing)

            End Select

            ' Shared tail for the lookup cases. A non-empty glbItemSelect is put into the current
            ' cell, TAB moves the cursor on, and the global is cleared for the next click.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgMovimentoSeleciona)         'Coloca a consulta selecionada no grid
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            ' Any exception in the handler is passed to supTrataErro through the VB Err object
            ' rather than through ex.
            supTrataErro(Err, vbNullString)

        End Try

    End Sub


#End Region


#Region "[TRG] - MovimentoFuncao"

    Sub trgMovimentoSeleciona_ColumnChange()
        Try

            Select Case trgMovimentoSeleciona.ColumnIndex


                Case 3

                    ' For column 3, the situation array is indexed by Val of campo7. If that
                    ' entry's inSubstitui is not "-1", the method leaves before the
                    ' column-skipping rules below.
                    If ArraySituacaoContrato(Val(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If
            End Select

            ' When ato legal is not used, landing on column 20 moves the cursor straight to column
            ' 21. Landing on column 22 sends TAB, so that column is passed over.
            If Not locUtilizaAtoLegal And trgMovimentoSeleciona.ColumnIndex = 19 + 1 Then
                trgMovimentoSeleciona.ColumnIndex = 20 + 1

            ElseIf trgMovimentoSeleciona.ColumnIndex = 21 + 1 Then
                SendKeys("{TAB}", False)

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Sub trgMovimentoSeleciona_RowDelete(ByVal Row As Integer)

        Try

            ' Rows marked "Sim" in campo25 cannot be deleted, and nothing is reported to the user.
            If Trim(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo25) = "Sim" Then
                Exit Sub
            End If

            ' For a row with campo8 filled, glbDtRef is formatted as day/month/year, parsed back,
            ' and compared with the start date in campo20. Deletion is refused when the reference
            ' date is later than the start.
            If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo8 <> "" Then
                If VB6Methods.CDate6(VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo20) Then
                    supSMsgBox("Não é permitido excluir Movimento Função com início anterior a data da folha.", vbExclamation)
                    Exit Sub
                End If
            End If

            ' ExcluiLinhaSeq carries out the removal. It is only reached once both checks above
            ' have passed.
            Call ExcluiLinhaSeq()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

#End Region

#End Region

End Class
