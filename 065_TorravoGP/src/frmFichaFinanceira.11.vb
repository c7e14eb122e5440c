' Builds the employee history header for the financial record form and keeps the form's totals and
' payment date in step with the selected calculation. An array of typHistorico rows, indexed by
' enuInfFuncionario, holds each header field's current value, indicator value and
' contract-movement value. The description routines turn the codes in those slots into readable
' text through lookup helpers, with LeituraLotacaoLocal resolving workplace codes against the
' organogram valid for the ficha month. The tab and field handlers work through the
' FichaFinanceira object: selecting a calculation tab makes it active, ApurarInformacoesDaFicha
' then copies its totals into the masked fields and module variables, and mskDtPgto_Leave checks
' the typed payment date against the ficha month before storing it back.
Imports System.Runtime.InteropServices
Imports Torravo.GP.Comum
Imports Torravo.GP.Comum.modGPLIB
Imports Torravo.GP.Extensoes
Imports SUControls
Imports SULibrary
Imports SULibrary.modOrganograma
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    ''' <summary>
    ''' Positions of the header rows in locArrayHeader. Numbering starts at 1 and each later member
    ''' is one higher, so enuDtAdmissao is 2, enuGrupoFuncional 4, enuCargo 11,
    ''' enubancoContaCorrente 31 and enuTpContaCorrente 35. CarregarDescricaoHistorico uses these
    ''' numbers as literals, so inserting or reordering a member shifts every later row and breaks
    ''' that routine as well.
    ''' </summary>
    Friend Enum enuInfFuncionario
        enucpf = 1
        enuDtAdmissao
        enuDtRescisao
        enuGrupoFuncional
        enuVinculoEmpregaticio
        enuAgenteNocivo
        ''' <summary>
        ''' The separator members have no case of their own in DefinirTooltipIndicador, but they
        ''' still take up a slot. That is why the local-of-work rows begin at 8 and not 7.
        ''' </summary>
        enuSeparadorLOT
        enuLocalTrabalho
        enuLocalContraCheque
        enuSeparadorCargo
        enuCargo
        enuFuncao
        enuNivel
        enuMotivoCargo
        enuSeparadorSLR
        enu1297
        enuTpPagamento
        enuEstruturaSalarial
        enuFaixaSalarial
        enuSqFaixa
        enuMotivoSalario
        enuValorSalarioFaixa
        enuIndicadorFaixa
        enuInicioFaixa
        enuFimFaixa
        enuValorSalarioFixo
        enuIndicadorFixo
        enuInicioFixo
        enuFimFixo
        enuSeparadorBanco
        enubancoContaCorrente
        enuAgenciaContaCorrente
        enuNrContaCorrente
        enuDgContaCorrente
        enuTpContaCorrente
        enuSeparadorProcJudicial
        enuINSS
        enuIRRF
    End Enum

    ''' <summary>
    ''' One row of the history header. Valor holds the current code, ValorIndicador the indicator
    ''' code and MovContrato the contract-movement code, and each has its matching text field:
    ''' Descricao, ToolTip or MovContratoDSC. The routines below fill only those text fields and
    ''' read the code fields.
    ''' </summary>
    Friend Structure typHistorico
        ''' <summary>
        ''' DefinirTooltipIndicador builds a tooltip only for rows where this equals 1.
        ''' </summary>
        Dim Indicador As Short
        Dim Campo As String
        Dim Valor As String
        Dim ValorIndicador As String
        Dim ValorLido As String
        Dim Descricao As String
        Dim MovContrato As String
        Dim MovContratoDSC As String
        Dim Type As String
        Dim Tamanho As String
        Dim Mascara As String
        ''' <summary>
        ''' VariantBool makes this Boolean marshal as a 16-bit VARIANT_BOOL, where true is -1,
        ''' whenever the structure crosses into unmanaged code. The same applies to Editavel and
        ''' Obrigatorio.
        ''' </summary>
        <MarshalAs(UnmanagedType.VariantBool)> Dim Botao As Boolean
        <MarshalAs(UnmanagedType.VariantBool)> Dim Editavel As Boolean
        Dim Cor As String
        Dim ToolTip As String
        <MarshalAs(UnmanagedType.VariantBool)> Dim Obrigatorio As Boolean
        Dim Jump As Short
        Dim JumpAnterior As Short
    End Structure

    ''' <summary>
    ''' Fills the ToolTip of each header row that carries an indicator. Each tooltip is the
    ''' indicator code followed by " - " and the description found for it. When the indicator code
    ''' is empty, the tooltip becomes "Sem Informação". Rows whose Indicador is not 1 are left
    ''' untouched.
    ''' </summary>
    Private Sub DefinirTooltipIndicador()

        Dim iCont As Short

        ' Starts at 2, so row 1 (enucpf) never gets a tooltip here, whatever its Indicador.
        For iCont = 2 To UBound6(locArrayHeader, 1)
            If locArrayHeader(iCont).Indicador = 1 Then
                If locArrayHeader(iCont).ValorIndicador <> "" Then
                    ' Rows with no Case here are the separators, enu1297, enuINSS and enuIRRF.
                    ' When their indicator is non-empty, they keep whatever tooltip they already
                    ' had.
                    Select Case iCont

                        Case enuInfFuncionario.enuDtAdmissao
                            ' Index 2 is the value of enuDtAdmissao, so this writes to the same
                            ' row as the case being handled. The admission date is shown as is,
                            ' with no lookup.
                            locArrayHeader(2).ToolTip = locArrayHeader(enuInfFuncionario.enuDtAdmissao).ValorIndicador

                        Case enuInfFuncionario.enuGrupoFuncional 'enuGrupoFuncional
                            locArrayHeader(enuInfFuncionario.enuGrupoFuncional).ToolTip = locArrayHeader(enuInfFuncionario.enuGrupoFuncional).ValorIndicador & " - " & BuscaDescricao("GrupoFuncional",
                                                                               locArrayHeader(enuInfFuncionario.enuGrupoFuncional).ValorIndicador,
                                                                               "cdGrupoFuncional",
                                                                               "dsGrupoFuncional", "")

                        Case enuInfFuncionario.enuVinculoEmpregaticio ' CdVinculoEmpregaticio
                            locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).ToolTip = locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).ValorIndicador & " - " & ProcuraVinculoEmpregaticio(locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).ValorIndicador)

                        Case enuInfFuncionario.enuAgenteNocivo 'cdAgenteNocivo
                            locArrayHeader(enuInfFuncionario.enuAgenteNocivo).ToolTip = locArrayHeader(enuInfFuncionario.enuAgenteNocivo).ValorIndicador & " - " & BuscaDescricao("AgenteNocivo",
                                                                                                                                                      locArrayHeader(enuInfFuncionario.enuAgenteNocivo).ValorIndicador,
                                                                                                                                                      "cdAgenteNocivo",
                                                                                                                                                      "dsAgenteNocivo", "")

                        Case enuInfFuncionario.enuLocalTrabalho ' CdLocalTrabalho
                            ' The location text is looked up as of the first day of the ficha
                            ' month: "01/" is prefixed to the month shown in mskDtFicha. This
                            ' means a location that changed in the organogram shows the name valid
                            ' for that month.
                            locArrayHeader(enuInfFuncionario.enuLocalTrabalho).ToolTip =
                                locArrayHeader(enuInfFuncionario.enuLocalTrabalho).ValorIndicador & " - " &
                                LeituraLotacaoLocal(locArrayHeader(enuInfFuncionario.enuLocalTrabalho).ValorIndicador, "01/" & mskDtFicha.FormattedText)

                        Case enuInfFuncionario.enuLocalContraCheque ' CdLocalContraCheque
                            locArrayHeader(enuInfFuncionario.enuLocalContraCheque).ToolTip = locArrayHeader(enuInfFuncionario.enuLocalContraCheque).ValorIndicador & " - " & LeituraLotacaoLocal(locArrayHeader(enuInfFuncionario.enuLocalContraCheque).ValorIndicador, "01/" & mskDtFicha.FormattedText)

                        Case enuInfFuncionario.enuCargo ' CdCargo
                            locArrayHeader(enuInfFuncionario.enuCargo).ToolTip =
                                locArrayHeader(enuInfFuncionario.enuCargo).ValorIndicador & " - " &
                                funLeCargo(locArrayHeader(enuInfFuncionario.enuCargo).ValorIndicador, True)

                        Case enuInfFuncionario.enuFuncao ' CdFuncao
                            ' A function is described in the context of its cargo, so the cargo
                            ' row's indicator code is passed as well. Val turns an empty or
                            ' non-numeric cargo code into 0.
                            locArrayHeader(enuInfFuncionario.enuFuncao).ToolTip = locArrayHeader(enuInfFuncionario.enuFuncao).ValorIndicador & " - " & funLeFuncao(Val(locArrayHeader(enuInfFuncionario.enuCargo).ValorIndicador), locArrayHeader(enuInfFuncionario.enuFuncao).ValorIndicador)

                        Case enuInfFuncionario.enuNivel ' NvSalarial
                            locArrayHeader(enuInfFuncionario.enuNivel).ToolTip = locArrayHeader(enuInfFuncionario.enuNivel).ValorIndicador & " - " & funLeNivelSalarial(locArrayHeader(enuInfFuncionario.enuNivel).ValorIndicador)

                        Case enuInfFuncionario.enuMotivoCargo 'CdMotivoMudancaCargo
                            locArrayHeader(enuInfFuncionario.enuMotivoCargo).ToolTip = locArrayHeader(enuInfFuncionario.enuMotivoCargo).ValorIndicador & " - " & BuscaDescricao("MotivoEvolucao",
                                                                                                                                                        locArrayHeader(enuInfFuncionario.enuMotivoCargo).ValorIndicador,
                                                                                                                                                        "cdMotivo",
                                                                                                                                                        "dsMotivo", "")

                        Case enuInfFuncionario.enuEstruturaSalarial ' CdEstruturaSalarial
                            locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).ToolTip = locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).ValorIndicador & " - " & BuscaDescricao("SalarioEstrutura",
                                                    locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).ValorIndicador,
                                                    "cdEstruturaSalarial",
                                                    "dsEstruturaSalarial", "")

                        Case enuInfFuncionario.enuFaixaSalarial ' CdFaixaSalarial
                            ' The salary range code is shown without a description. Its text only
                            ' matters as an input to the SqFaixa lookup in the next case.
                            locArrayHeader(enuInfFuncionario.enuFaixaSalarial).ToolTip = locArrayHeader(enuInfFuncionario.enuFaixaSalarial).ValorIndicador

                        Case enuInfFuncionario.enuSqFaixa ' SqFaixa
                            ' A range step is identified by three codes together: the step, the
                            ' salary structure and the salary range. All three come from the
                            ' indicator slots. The fourth argument is empty here.
                            locArrayHeader(enuInfFuncionario.enuSqFaixa).ToolTip = locArrayHeader(enuInfFuncionario.enuSqFaixa).ValorIndicador & " - " &
                                                                                   funLeSqFaixa(locArrayHeader(enuInfFuncionario.enuSqFaixa).ValorIndicador,
                                                                                                locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).ValorIndicador,
                                                                                                locArrayHeader(enuInfFuncionario.enuFaixaSalarial).ValorIndicador, "")

                        Case enuInfFuncionario.enuMotivoSalario ' MotivoSalario
                            locArrayHeader(enuInfFuncionario.enuMotivoSalario).ToolTip = locArrayHeader(enuInfFuncionario.enuMotivoSalario).ValorIndicador & " - " & BuscaDescricao("MotivoEvolucao",
                                                                                                locArrayHeader(enuInfFuncionario.enuMotivoSalario).ValorIndicador,
                                                                                                "CdMotivo",
                                                                                                "DsMotivo", "")

                        Case enuInfFuncionario.enubancoContaCorrente ' CdBanco
                            locArrayHeader(enuInfFuncionario.enubancoContaCorrente).ToolTip = locArrayHeader(enuInfFuncionario.enubancoContaCorrente).ValorIndicador & " - " & BuscaDescricao("Banco",
                                                                                                    locArrayHeader(enuInfFuncionario.enubancoContaCorrente).ValorIndicador,
                                                                                                    "NrBanco",
                                                                                                    "NmBanco", "")


                        Case enuInfFuncionario.enuAgenciaContaCorrente ' NrAgencia
                            ' An agency is identified by its number together with its bank, so
                            ' both the agency row's and the bank row's indicator codes are passed
                            ' through TrataNulo before the two-key lookup.
                            locArrayHeader(enuInfFuncionario.enuAgenciaContaCorrente).ToolTip = locArrayHeader(enuInfFuncionario.enuAgenciaContaCorrente).ValorIndicador & " - " & BuscaDescricao_2("Agencia",
                                                                                                       TrataNulo(locArrayHeader(enuInfFuncionario.enuAgenciaContaCorrente).ValorIndicador, "V"),
                                                                                                       "NrAgencia",
                                                                                                       TrataNulo(locArrayHeader(enuInfFuncionario.enubancoContaCorrente).ValorIndicador, "V"),
                                                                                                       "NrBanco",
                                                                                                       "nmAgencia")

                        Case enuInfFuncionario.enuTpContaCorrente ' TpContaCorrente
                            locArrayHeader(enuInfFuncionario.enuTpContaCorrente).ToolTip = locArrayHeader(enuInfFuncionario.enuTpContaCorrente).ValorIndicador & " - " & BuscaDescricao("TipoContaCorrente",
                                                                                                 TrataNulo(locArrayHeader(enuInfFuncionario.enuTpContaCorrente).ValorIndicador, "V"),
                                                                                                "CdTipoContaCorrente",
                                                                                                "dsTipoContaCorrente", "")

                        ' From here to the end of the Select, the payment type, account number and
                        ' digit, salary values, indicators and range dates are plain values. Their
                        ' tooltip is the raw indicator text.
                        Case enuInfFuncionario.enuTpPagamento
                            locArrayHeader(enuInfFuncionario.enuTpPagamento).ToolTip = locArrayHeader(enuInfFuncionario.enuTpPagamento).ValorIndicador

                        Case enuInfFuncionario.enuNrContaCorrente
                            locArrayHeader(enuInfFuncionario.enuNrContaCorrente).ToolTip = locArrayHeader(enuInfFuncionario.enuNrContaCorrente).ValorIndicador

                        Case enuInfFuncionario.enuDgContaCorrente
                            locArrayHeader(enuInfFuncionario.enuDgContaCorrente).ToolTip = locArrayHeader(enuInfFuncionario.enuDgContaCorrente).ValorIndicador

                        Case enuInfFuncionario.enuValorSalarioFaixa
                            locArrayHeader(enuInfFuncionario.enuValorSalarioFaixa).ToolTip = locArrayHeader(enuInfFuncionario.enuValorSalarioFaixa).ValorIndicador

                        Case enuInfFuncionario.enuIndicadorFaixa
                            locArrayHeader(enuInfFuncionario.enuIndicadorFaixa).ToolTip = locArrayHeader(enuInfFuncionario.enuIndicadorFaixa).ValorIndicador

                        Case enuInfFuncionario.enuValorSalarioFixo
                            locArrayHeader(enuInfFuncionario.enuValorSalarioFixo).ToolTip = locArrayHeader(enuInfFuncionario.enuValorSalarioFixo).ValorIndicador

                        Case enuInfFuncionario.enuIndicadorFixo
                            locArrayHeader(enuInfFuncionario.enuIndicadorFixo).ToolTip = locArrayHeader(enuInfFuncionario.enuIndicadorFixo).ValorIndicador

                        Case enuInfFuncionario.enuInicioFaixa
                            locArrayHeader(enuInfFuncionario.enuInicioFaixa).ToolTip = locArrayHeader(enuInfFuncionario.enuInicioFaixa).ValorIndicador

                        Case enuInfFuncionario.enuFimFaixa
                            locArrayHeader(enuInfFuncionario.enuFimFaixa).ToolTip = locArrayHeader(enuInfFuncionario.enuFimFaixa).ValorIndicador

                        Case enuInfFuncionario.enuInicioFixo
                            locArrayHeader(enuInfFuncionario.enuInicioFixo).ToolTip = locArrayHeader(enuInfFuncionario.enuInicioFixo).ValorIndicador

                        Case enuInfFuncionario.enuFimFixo
                            locArrayHeader(enuInfFuncionario.enuFimFixo).ToolTip = locArrayHeader(enuInfFuncionario.enuFimFixo).ValorIndicador

                    End Select
                Else
                    ' An indicator row with no indicator value still gets a tooltip, so the user
                    ' sees an explicit message instead of a stale one.
                    locArrayHeader(iCont).ToolTip = "Sem Informação"
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills Descricao for the coded rows from their current Valor. It uses literal indices that
    ''' match enuInfFuncionario, for example 4 for GrupoFuncional, 11 for Cargo, 18, 19 and 20 for
    ''' structure, range and step, and 31, 32 and 35 for bank, agency and account type. Rows holding
    ''' plain values such as dates and amounts are not touched.
    ''' </summary>
    Private Sub CarregarDescricaoHistorico()

        '/** descrição do GrupoFuncional
        locArrayHeader(4).Descricao = BuscaDescricao("GrupoFuncional",
                                                     locArrayHeader(4).Valor,
                                                     "cdGrupoFuncional",
                                                     "dsGrupoFuncional", "")

        ' Row 5 is the employment bond. Its text comes from ProcuraVinculoEmpregaticio and not
        ' from a table lookup through BuscaDescricao.
        locArrayHeader(5).Descricao = ProcuraVinculoEmpregaticio(locArrayHeader(5).Valor)

        ' Row 6 is the harmful-agent code, described from the AgenteNocivo table.
        locArrayHeader(6).Descricao = BuscaDescricao("AgenteNocivo",
                                                     locArrayHeader(6).Valor,
                                                     "cdAgenteNocivo",
                                                     "dsAgenteNocivo", "")

        '/** descrição do LocalTrabalho
        locArrayHeader(8).Descricao = LeituraLotacaoLocal(Val(locArrayHeader(8).Valor), "01/" & mskDtFicha.FormattedText)

        '/** descrição do LocalContra-Cheque
        locArrayHeader(9).Descricao = LeituraLotacaoLocal(Val(locArrayHeader(9).Valor), "01/" & mskDtFicha.FormattedText)

        '/** descrição do Cargo
        locArrayHeader(11).Descricao = funLeCargo(locArrayHeader(11).Valor, True)

        '/** descrição da Função
        locArrayHeader(12).Descricao = funLeFuncao(Val(locArrayHeader(11).Valor), locArrayHeader(12).Valor)

        '/** descrição do nível Salarial
        locArrayHeader(13).Descricao = funLeNivelSalarial(locArrayHeader(13).Valor)

        ' /** descrição do MotivoCargo
        locArrayHeader(14).Descricao = BuscaDescricaoGPG("MotivoEvolucao",
                                                            locArrayHeader(14).Valor,
                                                            "cdMotivo",
                                                            "dsMotivo", "")

        '/** descrição do Estrutura Salarial
        locArrayHeader(18).Descricao = BuscaDescricao("SalarioEstrutura",
                                                            locArrayHeader(18).Valor,
                                                            "cdEstruturaSalarial",
                                                            "dsEstruturaSalarial", "")

        '/** descrição da SqFaixa
        locArrayHeader(20).Descricao = funLeSqFaixa(locArrayHeader(20).Valor,
                                                    locArrayHeader(18).Valor,
                                                    locArrayHeader(19).Valor, "01/" & mskDtFicha.FormattedText)

        ' /** descrição do MotivoSalarial
        locArrayHeader(21).Descricao = BuscaDescricaoGPG("MotivoEvolucao",
                                                            locArrayHeader(21).Valor,
                                                            "CdMotivo",
                                                            "DsMotivo", "")

        ' /** descrição do banco
        locArrayHeader(31).Descricao = BuscaDescricao("Banco",
                                                            locArrayHeader(31).Valor,
                                                            "NrBanco",
                                                            "NmBanco", "")

        '/** descrição da Agencia
        locArrayHeader(32).Descricao = BuscaDescricao_2("Agencia", TrataNulo(locArrayHeader(32).Valor, "V"),
                                                               "NrAgencia", TrataNulo(locArrayHeader(31).Valor, "V"),
                                                               "NrBanco", "nmAgencia")

        '/** descrição da TipoConta
        locArrayHeader(35).Descricao = BuscaDescricaoGPG("TipoContaCorrente",
                                                            TrataNulo(locArrayHeader(35).Valor, "V"),
                                                            "CdTipoContaCorrente",
                                                            "dsTipoContaCorrente", "")
    End Sub

    ''' <summary>
    ''' Returns the display name of a location. It first resolves the main organogram in force on
    ''' parData and asks ProcuraOrgaoPai to walk up from PLocal. If that leaves entries in
    ''' glbNiveis, the text of level 1 is used. If not, the name is read straight from the Local
    ''' table. The result is an empty string when neither source gives a name.
    ''' </summary>
    Private Function LeituraLotacaoLocal(ByVal PLocal As Short, ByVal parData As String) As String

        Dim Result As String = ""
        Dim locRst As DAORecordset
        Dim locOrgaoAntes As Short
        ' The organogram depends on the competence date, so the same location code can resolve to
        ' different parent names in different months.
        locOrgaoAntes = OrganogramaPrincipalPorCompetencia(parData)
        Call ProcuraOrgaoPai(Val(PLocal), locOrgaoAntes)

        ' UBound6 above 0 means glbNiveis has at least an element 1. Because glbNiveis is global,
        ' it holds whatever ProcuraOrgaoPai left there on this call.
        If UBound6(glbNiveis, 1) > 0 Then
            Result = glbNiveis(1).dsNivel
        Else
            ' PLocal is a Short, so it is joined into the SQL text as a number only.
            glbSQL = "SELECT dsLocal FROM Local WHERE cdLocal = " & PLocal
            ' The recordset comes back in locRst. When the call fails, nothing is read and the
            ' result stays empty.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, locRst) Then
                If Not locRst.EOF Then
                    ' Only the first row is used. cdLocal is expected to identify a single
                    ' location.
                    Result = locRst!dsLocal.Value
                End If

                ' The recordset is closed only when it was created, whether or not a row was
                ' found.
                locRst.Close()
            End If
        End If

        Return Result
    End Function


    ''' <summary>
    ''' Fills MovContratoDSC from the MovContrato codes, in the same way CarregarDescricaoHistorico
    ''' does for Valor. Each lookup runs only when the movement code is non-empty, so fields without
    ''' a movement keep their previous description text.
    ''' </summary>
    Private Sub subCarregaDescricaoGridHistMovContrato()

        '/** Grupofuncional

        If locArrayHeader(enuInfFuncionario.enuGrupoFuncional).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuGrupoFuncional).MovContratoDSC = BuscaDescricao("GrupoFuncional",
                                                                  locArrayHeader(enuInfFuncionario.enuGrupoFuncional).MovContrato,
                                                                  "cdGrupoFuncional",
                                                                  "dsGrupoFuncional", "")
        End If

        If locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).MovContratoDSC = ProcuraVinculoEmpregaticio(locArrayHeader(enuInfFuncionario.enuVinculoEmpregaticio).MovContrato)
        End If

        If locArrayHeader(enuInfFuncionario.enuAgenteNocivo).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuAgenteNocivo).MovContratoDSC = BuscaDescricao("AgenteNocivo",
                                                                                              locArrayHeader(enuInfFuncionario.enuAgenteNocivo).MovContrato,
                                                                                              "cdAgenteNocivo",
                                                                                              "dsAgenteNocivo", "")
        End If

        'LÓCAL DE TRABALHO

        If locArrayHeader(enuInfFuncionario.enuLocalTrabalho).MovContrato <> "" Then
            ' The movement code is a String, but LeituraLotacaoLocal takes a Short, so the code is
            ' converted on the call. The empty case never reaches this point because of the check
            ' above.
            locArrayHeader(enuInfFuncionario.enuLocalTrabalho).MovContratoDSC = LeituraLotacaoLocal(locArrayHeader(enuInfFuncionario.enuLocalTrabalho).MovContrato, "01/" & mskDtFicha.FormattedText)
        End If


        'LÓCAL DE CONTRACHEQUE

        If locArrayHeader(enuInfFuncionario.enuLocalContraCheque).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuLocalContraCheque).MovContratoDSC = LeituraLotacaoLocal(locArrayHeader(enuInfFuncionario.enuLocalContraCheque).MovContrato, "01/" & mskDtFicha.FormattedText)
        End If

        'CARGO
        If locArrayHeader(enuInfFuncionario.enuCargo).MovContrato <> "" Then
            ' The function description is set inside the cargo check: a function movement is
            ' described only when there is also a cargo movement, and it uses the movement cargo
            ' code.
            locArrayHeader(enuInfFuncionario.enuCargo).MovContratoDSC = funLeCargo(Val(locArrayHeader(enuInfFuncionario.enuCargo).MovContrato), True)
            locArrayHeader(enuInfFuncionario.enuFuncao).MovContratoDSC = funLeFuncao(Val(locArrayHeader(enuInfFuncionario.enuCargo).MovContrato), locArrayHeader(enuInfFuncionario.enuFuncao).MovContrato)
        End If

        If locArrayHeader(enuInfFuncionario.enuNivel).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuNivel).MovContratoDSC = funLeNivelSalarial(locArrayHeader(enuInfFuncionario.enuNivel).MovContrato)
        End If

        If locArrayHeader(enuInfFuncionario.enuMotivoCargo).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuMotivoCargo).MovContratoDSC = BuscaDescricaoGPG("MotivoEvolucao",
                                                                                                locArrayHeader(enuInfFuncionario.enuMotivoCargo).MovContrato,
                                                                                                "cdMotivo",
                                                                                                "dsMotivo", "")
        End If

        '/** DESCRIÇÃO DA FAIXASALARIAL
        If locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).MovContrato <> "" Then
            ' The structure check also controls the step description. The step lookup combines the
            ' movement step, structure and range codes, so a step movement without a structure
            ' movement is left undescribed.
            locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).MovContratoDSC = BuscaDescricao("SalarioEstrutura",
                                                                                                   locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).MovContrato,
                                                                                                   "cdEstruturaSalarial",
                                                                                                   "dsEstruturaSalarial", "")

            locArrayHeader(enuInfFuncionario.enuSqFaixa).MovContratoDSC = funLeSqFaixa(locArrayHeader(enuInfFuncionario.enuSqFaixa).MovContrato,
                                                                                       locArrayHeader(enuInfFuncionario.enuEstruturaSalarial).MovContrato,
                                                                                       locArrayHeader(enuInfFuncionario.enuFaixaSalarial).MovContrato, "")
        End If

        If locArrayHeader(enuInfFuncionario.enuMotivoSalario).MovContrato <> "" Then
            locArrayHeader(enuInfFuncionario.enuMotivoSalario).MovContratoDSC = BuscaDescricaoGPG("MotivoEvolucao",
                                                                                                  locArrayHeader(enuInfFuncionario.enuMotivoSalario).MovContrato,
                                                                                                  "CdMotivo",
                                                                                                  "DsMotivo", "")
        End If

    End Sub
    ''' <summary>
    ''' Checks that the company has a payroll date. The query result is read from glbSnapShot. If
    ''' there is no row, the user is warned and Ctrl+F4 is sent, which closes the active child
    ''' window in an MDI application. If the date is not a valid date, Ctrl+F4 is sent with no
    ''' message.
    ''' </summary>
    Private Sub VerificarDataDaFolhaNaEmpresa()

        glbSQL = "Select dtFolha from Empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) = True Then
            If glbSnapShot.RecordCount = 0 Then
                supSMsgBox("Data da folha não cadastrada.", vbExclamation)
                glbSnapShot.Close()
                modRotinas.SendKeys("^{F4}", False)
            Else
                ' Only the first row's dtFolha is checked. IsDate6 decides whether the stored
                ' value can be read as a date.
                If Not IsDate6(glbSnapShot!dtFolha.Value) Then
                    modRotinas.SendKeys("^{F4}", False)
                End If
            End If
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Validates the payment date when focus leaves the field. The date may be empty unless a
    ''' payable 13th-salary calculation requires it. When filled, it must fall in the ficha month,
    ''' the month before or the month after. Whatever is then a valid date is stored on
    ''' FichaFinanceira.DataPagamento.
    ''' </summary>
    Private Sub mskDtPgto_Leave() Handles mskDtPgto.Leave

        Try
            ' Leaving toward the employee number, contract sequence, month navigation buttons,
            ' process type or grid skips validation. The ficha being changed makes the typed date
            ' irrelevant.
            If MyBase.ActiveControl6 Is txtCdMatricula Then Exit Sub
            If MyBase.ActiveControl6 Is mskSqContrato Then Exit Sub
            If MyBase.ActiveControl6 Is cmdMesFichaAnterior Then Exit Sub
            If MyBase.ActiveControl6 Is cmdProximoMesFicha Then Exit Sub
            If MyBase.ActiveControl6 Is cboTipoProcesso Then Exit Sub
            If MyBase.ActiveControl6 Is trgFichaFinanceira Then Exit Sub
            If Not supValidaCampo(mskDtPgto) Then Exit Sub

            'Para 13º devem obrigatoriamente informar uma data de pagamento diferente de byNull (Ticket 10922)
            If LocLiquido > 0 Then
                ' Calculation types 8, 9 and 10 are the ones where the payment date is required.
                If Me.FichaFinanceira.TipoCalculo.CdTipoCalculo = 8 OrElse Me.FichaFinanceira.TipoCalculo.CdTipoCalculo = 9 OrElse Me.FichaFinanceira.TipoCalculo.CdTipoCalculo = 10 Then
                    If Not IsDate6(mskDtPgto.Text) Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtPgto)
                        Exit Sub
                    End If
                End If
            End If

            If mskDtPgto.Text <> "" Then
                If Not IsDate6(mskDtPgto.Text) Then
                    supSMsgBox("Data de pagamento inválida " & mskDtPgto.Text & ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtPgto)
                ElseIf Format6(mskDtPgto.Text, "yyyy/mm", 0, 0) < Format6("01/" & mskDtFicha.FormattedText, "yyyy/mm", 0, 0) Then
                    ' DateAdd6 moves the ficha month back one month, so a January ficha correctly
                    ' accepts December of the previous year.
                    If Format6(mskDtPgto.Text, "yyyy/mm", 0, 0) <> Format6(DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "yyyy/mm", 0, 0) Then
                        supSMsgBox("Data de Pagamento não pode ser menor que o mês anterior da Ficha.", vbExclamation + vbOKOnly)
                        ' These branches return focus to the field but do not leave the method, so
                        ' the date is still written to DataPagamento below.
                        supVoltaCampo(mskDtPgto)
                    End If
                ElseIf Format6(mskDtPgto.Text, "yyyy/mm", 0, 0) > Format6("01/" & mskDtFicha.FormattedText, "yyyy/mm", 0, 0) Then
                    If Format6(mskDtPgto.Text, "yyyy/mm", 0, 0) <> Format6(DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "yyyy/mm", 0, 0) Then
                        supSMsgBox("Data de Pagamento não pode ser maior que o mês posterior da Ficha.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtPgto)
                    End If
                End If
            End If

            ' An empty or invalid text stores Nothing instead of a default Date, so "no payment
            ' date" is kept distinct from a real date.
            Me.FichaFinanceira.DataPagamento = If(IsDate6(mskDtPgto.Text), CDate(mskDtPgto.Text), CType(Nothing, Date?))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the totals, payment date and receipt number from the active calculation of
    ''' FichaFinanceira. The fields are cleared first, so any early exit leaves them blank instead
    ''' of showing the previous calculation.
    ''' </summary>
    Private Sub ApurarInformacoesDaFicha()

        mskProventos.Clear()
        mskDescontos.Clear()
        mskVantagens.Clear()
        mskLiquido.Clear()
        mskDtPgto.Clear()
        mskNrRecibo.Clear()


        ' The method does nothing when no calculation tab is selected, no ficha object exists,
        ' fichas are still loading or the active calculation has no ficha.
        If TabTpCalculos.SelectedIndex = -1 Then Exit Sub
        If Me.FichaFinanceira Is Nothing Then Exit Sub
        If Me.FichaFinanceira.CarregandoFichas Then Exit Sub
        If Not Me.FichaFinanceira.PossuiFicha() Then Exit Sub

        ' The totals are also kept in module variables. mskDtPgto_Leave reads LocLiquido to decide
        ' whether a payment date is required.
        LocProventos = Me.FichaFinanceira.Proventos
        LocDescontos = Me.FichaFinanceira.Descontos
        LocVantagens = Me.FichaFinanceira.Vantagens
        LocLiquido = Me.FichaFinanceira.Liquido

        ' The inner format gives thousands grouping and two decimals. The outer "@" mask pads that
        ' text on the left to 15 characters, and two spaces are added, so amounts line up on the
        ' right. For example, 1234.5 becomes "1,234.50" right-aligned in 15 characters, with
        ' separators following the locale.
        mskProventos.Text = Format6(Format6(LocProventos, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & "  "
        mskDescontos.Text = Format6(Format6(LocDescontos, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & "  "
        mskVantagens.Text = Format6(Format6(LocVantagens, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & "  "
        mskLiquido.Text = Format6(Format6(LocLiquido, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & "  "
        ' When there is no payment date, String.Empty is passed as the fallback, which leaves the
        ' field empty.
        mskDtPgto.Text = Format6(GenericExtensions.GetValueOrDefault(Of Date?)(Me.FichaFinanceira.DataPagamento, String.Empty), "dd/mm/yyyy", 0, 0)
        mskNrRecibo.Text = GenericExtensions.GetValueOrDefault(Of Integer?)(Me.FichaFinanceira.NumeroDoRecibo, String.Empty)

        ' Focus moves to the ficha grid only when the verbas tab is already showing, so a refresh
        ' from the history tab does not take focus away.
        If picTabs.SelectedTab Is TabVerbas Then
            Me.FichaFinanceira.FocusOnGrid()
        End If

    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' The employee chosen in the selection control is published in the global
            ' glbCdMatricula. It is copied here so the form keeps its own current employee number.
            locCdMatricula = glbCdMatricula

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Vetoes a tab change by setting Cancel when ValidaTab rejects the current tab's contents, so
    ''' the user stays on the tab with the problem.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If Not ValidaTab(Me, picTabs) Then Cancel = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabs_Selected(sender As Object, e As TabControlEventArgs) Handles picTabs.Selected

        Try
            Select Case e.TabPageIndex

                ' Returning to the history tab, index 0, goes through subVoltaCampoGridHist.
                Case 0
                    subVoltaCampoGridHist() '/** Não tirar essa chamada */

                Case 1
                    ' Index 1 focuses the ficha grid, but only once a ficha object exists.
                    If Me.FichaFinanceira Is Nothing Then Exit Sub

                    Me.FichaFinanceira.FocusOnGrid()

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the chosen calculation tab as active on FichaFinanceira first, then refreshes. This
    ''' order means AtualizarInformacoes reads the totals of the newly selected calculation.
    ''' </summary>
    Private Sub TabTpCalculos_Selected(sender As Object, e As TabControlEventArgs) Handles TabTpCalculos.Selected

        If Not IsNothing(TabTpCalculos.SelectedTab) Then Me.FichaFinanceira.DefinirTabAtiva(TabTpCalculos.SelectedTab)
        AtualizarInformacoes()

    End Sub

    ''' <summary>
    ''' The totals are refreshed before the button states are updated.
    ''' </summary>
    Private Sub AtualizarInformacoes()
        ApurarInformacoesDaFicha()
        If Not Me.FichaFinanceira Is Nothing Then Me.FichaFinanceira.ControlarEstadoBotoes()

    End Sub

End Class
