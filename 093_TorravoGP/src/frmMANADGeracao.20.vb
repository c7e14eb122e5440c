' Builds the K250 line for one employee, a field list joined by LocSeparador.Value, and stores it
' as a row of the work table named by locTabelaWorkManad1. Gera_K250_13 reads the current
' snpFuncionario row and the period in dadosSelecaoFuncionario, appends each field in turn and
' calls LeDep to fill the dependant amounts and, when still empty, the payment date. LeDep and
' Gera_K250_13 share form-level state (LocVlDepIR, LocVlDepSF, LocDtPagto, glbSQL), so call order
' decides which values reach the line. The parFolha13 flag switches the competence field between
' the 13th-salary form and a month/year.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Class frmMANADGeracao
    Inherits frmBase

#Region "Variaveis Locais"

    'Variaveis para Registro

    'OS 2192-04 Recurso que agrupa geração

#End Region

    ''' <summary>
    ''' Leaves on any failed lookup without inserting a row. locRegistro is rebuilt from "K250" on
    ''' each call, and its prefix up to the payment date also becomes the row key.
    ''' </summary>
    Private Sub Gera_K250_13(ByVal parFolha13 As Boolean)

        locRegistro = "K250" + LocSeparador.Value

        ' Inscrição do Tomar
        If chkIncluirTomador.Value Then
            ' When the tomador option is set, lists the external entities from HistoricoCedencia
            ' for this matrícula and contract whose cession overlaps the selected period.
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario!cdMatricula.Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario!sqContrato.Value

            ' The period end is one month after dtAte, minus one day. When dtAte is the first of a
            ' month, that is the last day of the same month.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") _
                    & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"

            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") _
                    & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"

            ' A cession with no end date matches when it began before one month after dtDe, minus
            ' one day.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" _
                    & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"

            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") _
                    & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"

            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"


            ' A failed query ends the sub before any further field is appended.
            If supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpIncluir, _
                                  glbPlataforma, _
                                  snpWork) = False Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                ' Both branches append the same 14 characters. The company number is padded to 14
                ' digits and cut to its first 8, then the first 6 characters of the branch number
                ' are padded to 6. For example, company 123 gives "00000000" before the branch
                ' part.
                locRegistro = locRegistro + Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario!NrInscricaoFilial.Value, 1, 6), "000000") + LocSeparador.Value
            Else
                locRegistro = locRegistro + Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario!NrInscricaoFilial.Value, 1, 6), "000000") + LocSeparador.Value
            End If

        Else
            ' Inscrição do estabeliciento
            locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario!NrInscricaoFilial.Value, 1, 6), "000000") + LocSeparador.Value
        End If

        '8 Indicador do tipo de estabelecimento
        'A – matriz ou estabelecimento único
        'B – filial, estabelecimento, depósito ou escritório;
        'C – obra ou construção;
        'D – embarcação sem CNPJ próprio.

        glbItemSelect = 5
        If Val(CStr(glbItemSelect)) = 0 Then
            glbItemSelect = 6
        End If
        ' glbItemSelect was set to 5 just above, so this field is written as "5".
        locRegistro = locRegistro + VB6Methods.Format6(Val(CStr(glbItemSelect)), "0") + LocSeparador.Value

        If locGeraAgrupado = 1 Then
            ' In grouped generation the lotação is prefixed with the current company padded to 4
            ' digits. For example, company 7 and lotação "AB" give "0007AB".
            locRegistro = locRegistro + VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") & Trim(snpFuncionario!cdLotacao.Value) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Trim(snpFuncionario!cdLotacao.Value) & LocSeparador.Value
        End If
        If locGeraAgrupado = 1 Then
            ' The employee identifier is matrícula, "/", then contract, with the same 4-digit
            ' company prefix when grouped. For example, 1234 and 1 give "1234/1", or "00071234/1"
            ' for company 7.
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") & snpFuncionario!cdMatricula.Value & "/" & snpFuncionario!sqContrato.Value & LocSeparador.Value
        Else
            locRegistro = locRegistro & snpFuncionario!cdMatricula.Value & "/" & snpFuncionario!sqContrato.Value & LocSeparador.Value
        End If

        ' If the period spans more than one month/year, the year comes from locDtControle;
        ' otherwise it comes from dtDe. The same rule picks the MMYYYY date for a normal payroll.
        If parFolha13 Then
            ' 13 Salario
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                ' A 13th-salary competence is the literal "13" followed by the four-digit year.
                locRegistro = locRegistro & "13" & Year(locDtControle) & LocSeparador.Value
            Else
                locRegistro = locRegistro & "13" & Year(dadosSelecaoFuncionario.dtDe) & LocSeparador.Value
            End If
        Else
            ' Competência do movimento
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                locRegistro = locRegistro & VB6Methods.Format6(locDtControle, "MMYYYY") & LocSeparador.Value
            Else
                locRegistro = locRegistro & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
            End If
        End If

        ' Data do pagamento
        If LocDtPagto <> "" Then
            ' LeDep runs only further down and sets LocDtPagto only when it is empty. This field
            ' therefore shows the value held before this call's LeDep, and an empty value leaves
            ' an empty field.
            locRegistro = locRegistro & VB6Methods.Format6(LocDtPagto, "DDMMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If

        ' Retirar os enter e TAN do string
        TiraEnter()

        ' chave para registro do livro caixa
        locchave.Value = locRegistro


        ' CBO
        glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
        ' Reads the CBO of the employee's current cargo by joining Funcionario and Cargo on
        ' cdCargo.
        glbSQL = glbSQL & "Funcionario A, Cargo B "
        glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario!sqContrato.Value
        glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.snpIncluir, _
                              glbPlataforma, _
                              snpWorkManard) = False Then
            ' The mouse pointer is reset before leaving because the record is abandoned here.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpWorkManard.EOF Then
            ' The CBO is written as a 4-digit group plus a 2-digit code, six characters in all.
            ' Without a cargo row the field is left empty.
            locRegistro = locRegistro + VB6Methods.Format6(snpWorkManard!cdGrupoCboCargo.Value, "0000") + VB6Methods.Format6(snpWorkManard!cdCboCargo.Value, "00") + LocSeparador.Value
        Else
            locRegistro = locRegistro + LocSeparador.Value
        End If
        snpWorkManard.Close()

        '10 Codigo do Agente Nocivo (regata do prevecial, pode estar alterado no cadastro do funcionario)
        locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario!cdAgenteNocivo.Value, "00") & LocSeparador.Value

        '11 Descrição da função ou Texto Cargo
        locRegistro = locRegistro & Trim(snpFuncionario!dsCargo.Value) & LocSeparador.Value

        ' 12 Valor da remuneração bruta - Leitura da remuneração Bruta ( TpCalculo * -10)
        LeituraBase(locTpCalculo * -10)

        '13 Valor do Dep Ir
        LeDep(locTpCalculo)

        ' Dependant amounts are appended unformatted. A zero or negative value is written as "0".
        If LocVlDepIR > 0 Then locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value Else locRegistro = locRegistro & "0" & LocSeparador.Value
        If LocVlDepSF > 0 Then locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value Else locRegistro = locRegistro & "0" & LocSeparador.Value

        ' "######0.00" keeps at least one integer digit and two decimals, with the decimal
        ' separator taken from the locale. A non-positive base is written as the literal "0,00".
        If LocBaseIRRF > 0 Then
            '14 Base de Calculo
            locRegistro = locRegistro & VB6Methods.Format6(LocBaseIRRF, "######0.00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If

        If LocBasePS > 0 Then
            '15 Base de Calculo
            locRegistro = locRegistro & VB6Methods.Format6(LocBasePS, "######0.00")
        Else
            ' The last field gets no trailing separator.
            locRegistro = locRegistro & "0,00"
        End If

        ' Retirar os enter e TAN do string
        TiraEnter()

        ' A copy of the finished line is kept in LocRegistro_250 after the second TiraEnter pass.
        LocRegistro_250 = locRegistro

        ' Stores the line with its key (the prefix captured before CBO and amounts), the record
        ' type, the employee identifiers, the 14-digit inscription, the name and dtDe as
        ' competence.
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
        ' Text values pass through supDuplicaAspas before being wrapped in double quotes.
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas("K250") & ""","
        glbSQL = glbSQL & snpFuncionario!cdMatricula.Value & ","
        glbSQL = glbSQL & snpFuncionario!sqContrato.Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
        ' The inscription goes in unquoted, as a bare number.
        glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario!NrInscricaoFilial.Value, 1, 6), "000000") & ","
        glbSQL = glbSQL & snpFuncionario!cdPessoa.Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario!nmFuncionario.Value) & ""","
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & ")"
        ' The result of the insert is not checked, so a failed insert leaves no trace here.
        supCreateRecordset(glbSQL, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.snpAtualizar, _
                           glbPlataforma)

    End Sub

    ''' <summary>
    ''' Sets LocVlDepIR (verba 1158) and LocVlDepSF (verba 1004) from FichaFinanceira and fills
    ''' LocDtPagto if it is still empty. ParTpCalculo is pasted into an IN list, so it may carry
    ''' several comma-separated types.
    ''' </summary>
    Private Sub LeDep(ByVal ParTpCalculo As String)

        ' Leitura do valor do desconto por depedente

        Dim snpVerbas As DAORecordset

        ' Zeroed first, so a failed or empty query leaves both amounts at 0.
        LocVlDepIR = 0
        LocVlDepSF = 0

        glbSQL = " SELECT Distinct FichaFinanceira.cdverba, vlComplemento, DtPagamento "
        glbSQL = glbSQL & " FROM  FichaFinanceira, ManardVerbasBase   "
        glbSQL = glbSQL & " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & "       and   FichaFinanceira.sqcontrato = " & snpFuncionario!sqContrato.Value

        ' A period that spans months uses the dtDe–dtAte range. Otherwise only LocDtCompetencia is
        ' matched.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            glbSQL = glbSQL & "    and   (dtCompetencia Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        Else
            glbSQL = glbSQL & "    and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy") & "#"
        End If

        glbSQL = glbSQL & "       and   FichaFinanceira.tpCalculo in(" & ParTpCalculo
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & "       and   sqHabilitacao > 0 "
        ' Only rows with sqHabilitacao above zero and verbas 1004 or 1158 count.
        glbSQL = glbSQL & "       and   (FichaFinanceira.cdVerba  in (1004,1158))"


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.snpIncluir, glbPlataforma, snpVerbas) = False Then
            Exit Sub
        End If

        ' For calculation type "9" with no rows, and only when the employee has a dtRescisao, the
        ' same query is repeated for tpCalculo 1.
        If snpVerbas.EOF AndAlso ParTpCalculo = "9" Then
            If Not IsNull(snpFuncionario!dtRescisao.Value) Then
                ' The first recordset is closed before snpVerbas is reassigned to the retry.
                snpVerbas.Close()
                glbSQL = " SELECT Distinct FichaFinanceira.cdverba, vlComplemento, DtPagamento "
                glbSQL = glbSQL & " FROM  FichaFinanceira, ManardVerbasBase   "
                glbSQL = glbSQL & " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario!cdMatricula.Value
                glbSQL = glbSQL & "       and   FichaFinanceira.sqcontrato = " & snpFuncionario!sqContrato.Value

                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                    glbSQL = glbSQL & "    and   (dtCompetencia Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
                Else
                    glbSQL = glbSQL & "    and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy") & "#"
                End If

                glbSQL = glbSQL & "       and   FichaFinanceira.tpCalculo = 1"
                glbSQL = glbSQL & "       and   sqHabilitacao > 0 "
                glbSQL = glbSQL & "       and   (FichaFinanceira.cdVerba  in (1004,1158))"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpIncluir, glbPlataforma, snpVerbas) = False Then
                    Exit Sub
                End If
            End If
        End If

        Do While Not snpVerbas.EOF

            ' The first row read decides the payment date when none is set yet.
            If LocDtPagto = "" Then
                LocDtPagto = snpVerbas!DtPagamento.Value
            End If

            Select Case snpVerbas!cdVerba.Value
                Case 1158 '  CODIGO PARA DEPENDENTE IRRF
                    ' Only the first non-zero amount per verba is kept. Val turns non-numeric text
                    ' into 0, which lets a later row supply the value.
                    If LocVlDepIR = 0 Then
                        LocVlDepIR = Val(snpVerbas!vlComplemento.Value)
                    End If

                Case 1004
                    If LocVlDepSF = 0 Then
                        LocVlDepSF = Val(snpVerbas!vlComplemento.Value)
                    End If
            End Select

            snpVerbas.MoveNext()
        Loop

        ' Closed on the normal path only; the early exits above leave the recordset as it is.
        snpVerbas.Close()

    End Sub


End Class
