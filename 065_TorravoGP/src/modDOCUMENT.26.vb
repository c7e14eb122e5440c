' Works out which fixed salary and which band salary apply to the current row of snpHistoricoSlr
' within the salary period locDtSalarioDe to locDtSalarioAte, and scales them to the hours passed
' as PHrsMvtoVerba2100. The routine takes no return value: it reads and writes the module-level
' loc* fields, so locDtSalarioDe, locDtSalarioAte, locHrsDiaEscala, locUltimoDiaMes, locInFuncao
' and locSlrSimulado must be set and snpHistoricoSlr positioned before the call. It first resets
' and fills the fixed and band values from the history row, then compares them with the latest
' SalarioFaixa row and the Cotacao rows, which all arrive through the shared glbSnapShot. When a
' change is found in the reference month, it rewrites that month's HistoricoSalarial row, then
' converts the values by payment type and clips their validity dates and day counts to the period.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.DAO
Imports GP.Dominio
Imports GP.Calculo

Partial Public Module modDOCUMENT



    '*********************************************************************************
    'Função   : BuscaSalarioDeAteFD
    'Objetivo : Busca o salário valido no do período
    'Parâmetros:
    '           PHrsMvtoVerba2100: Horas da Verba 2100
    '           PinSalarioAnterior: Garante que o salario anterior seja manipulado
    'Criação  : Sorocaba, Outubro de 2000
    '*********************************************************************************
    Public Sub BuscaSalarioDeAteFD(ByVal PHrsMvtoVerba2100 As Double, ByVal PinSalarioAnterior As Short)

        ' Local dates: PDtSlrDe is the history date written to HistoricoSalarial, and the two
        ' "Ate" values are candidate end dates for the fixed and band salaries.
        Dim PDtSlrDe As String
        Dim PDtFixoAte As String
        Dim PDtFaixaAte As String

        PDtSlrDe = ""
        PDtFixoAte = ""
        PDtFaixaAte = ""

        'Determinar o salario fixo e/ou o salario da faixa, valido para 
        'o periodo apurado (este salário será utilizado para o calculo
        'da Integração com folha (Verba 2100)

        'Pegar o ultimo salario vigente, pois quando se faz movimentação de admissao
        'no proprio ano, o sistema busca o primeiro salario, o que acaba 
        'alterando a imagem do salario
        locVlSalarioFixo = 0
        ' Every output field is zeroed or emptied first, so an early jump to SALDATEFDEnd leaves
        ' no value from a previous employee or period behind.
        locVlCotacaoFixo = 0
        locDtFixoDe = ""
        locDtFixoAte = ""
        locDiasSlrFixo = 0

        locVlSalarioFaixa = 0
        locVlCotacaoFaixa = 0
        locDtFaixaDe = ""
        locDtFaixaAte = ""
        locDiasSlrFaixa = 0

        ' The reason code and payment type start from the history row; the band lookup below may
        ' replace the reason code.
        loccdMotivoReajuste = snpHistoricoSlr!CdMotivo
        locTpPagto = snpHistoricoSlr!tpPagamento

        PDtSlrDe = snpHistoricoSlr!dtHistorico

        ' When locInFuncao is nonzero, both end dates come from dtMvtoSlrAte, each only if its own
        ' start date is valid; otherwise they come from the row's own final validity dates.
        If locInFuncao <> 0 Then
            If IsDate6(snpHistoricoSlr!dtInicioValidadeSalario) Then PDtFixoAte = snpHistoricoSlr!dtMvtoSlrAte
            If IsDate6(snpHistoricoSlr!dtValidade) Then PDtFaixaAte = snpHistoricoSlr!dtMvtoSlrAte
        Else
            If IsDate6(snpHistoricoSlr!dtFinalValidadeSalario) Then PDtFixoAte = snpHistoricoSlr!dtFinalValidadeSalario
            If IsDate6(snpHistoricoSlr!DtFinalValidade) Then PDtFaixaAte = snpHistoricoSlr!DtFinalValidade
        End If
        ' The flag starts at zero and is set to True, which is -1 in VB, whenever any later check
        ' finds that the stored history no longer matches the current values.
        locGeraHistoricoSalarial = 0
        '*****************************************************************************************************************
        'Preencher os dados fixos:
        '         locVlSalarioFixo
        '         locVlCotacaoFixo
        '         locDtFixoDe
        '         locDtFixoAte
        If IsDate6(snpHistoricoSlr!dtInicioValidadeSalario) Then
            'Busca o salário valido no período
            If Not (snpHistoricoSlr!vlSalario = 0 And locInFuncao = 0) Then
                ' The fixed salary is skipped only when it is zero and locInFuncao is zero; with
                ' locInFuncao nonzero, a zero salary is still taken along with its dates.
                locVlSalarioFixo = snpHistoricoSlr!vlSalario
                locVlCotacaoFixo = snpHistoricoSlr!vlCotacaoIndicadorFixo
                locDtFixoDe = snpHistoricoSlr!dtInicioValidadeSalario
                ' With locInFuncao nonzero, a start date earlier than dtMvtoSlrDe is moved up to
                ' dtMvtoSlrDe, so the fixed period never begins before that date.
                If locInFuncao <> 0 Then
                    If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(snpHistoricoSlr!dtMvtoSlrDe, "yyyy/mm/dd") Then
                        locDtFixoDe = snpHistoricoSlr!dtMvtoSlrDe
                    End If
                End If
                locDtFixoAte = PDtFixoAte
            End If
        End If
        '*****************************************************************************************************************
        'Preencher os dados das faixas:
        '         locVlSalarioFaixa
        '         locVlCotacaoFaixa
        '         locDtFaixaDe
        '         locDtFaixaAte
        If IsDate6(snpHistoricoSlr!dtValidade) And snpHistoricoSlr!vlSalarioFaixa > 0 Then
            ' The band is used only with a valid dtValidade and a positive band value; its start
            ' date gets the same dtMvtoSlrDe clamp as the fixed salary.
            locVlSalarioFaixa = snpHistoricoSlr!vlSalarioFaixa
            locVlCotacaoFaixa = snpHistoricoSlr!vlCotacaoIndicadorFaixa
            locDtFaixaDe = snpHistoricoSlr!dtValidade
            If locInFuncao <> 0 Then
                If Format6(locDtFaixaDe, "yyyy/mm/dd") < Format6(snpHistoricoSlr!dtMvtoSlrDe, "yyyy/mm/dd") Then
                    locDtFaixaDe = snpHistoricoSlr!dtMvtoSlrDe
                End If
            End If
            locDtFaixaAte = PDtFaixaAte
        ElseIf IsDate6(locDtFixoDe) Then
            '*************************************************
            locVlSalarioFaixa = 0
            ' With a fixed salary but no usable band, the band fields are cleared explicitly and
            ' processing goes on with the fixed salary alone.
            locVlCotacaoFaixa = 0
            locDtFaixaDe = ""
            locDtFaixaAte = ""
            '*************************************************
        Else
            ' With neither a band nor a fixed start date there is nothing to calculate, and the
            ' routine leaves with every output still at its reset value.
            GoTo SALDATEFDEnd
        End If
        ' Looks for the newest band value whose start date is on or before the period end (top 1
        ' ordered by dtInicioValidade descending), so a band readjustment made after the history
        ' row was saved is picked up.
        If locVlSalarioFaixa > 0 Then
            glbSQL = "Select top 1 * From SalarioFaixa"
            glbSQL = glbSQL & " Where cdEstruturaSalarial =" & snpHistoricoSlr!cdEstruturaSalarial
            glbSQL = glbSQL & " and cdGrupoFaixaSalarial =" & snpHistoricoSlr!cdGrupoFaixaSalarial
            glbSQL = glbSQL & " and nrSequenciaFaixa =" & snpHistoricoSlr!nrSequenciaFaixa
            glbSQL = glbSQL & " and dtInicioValidade <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " order by dtInicioValidade Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then GoTo SALDATEFDEnd
            ' The band row is accepted when it starts on or after the current band start, or when
            ' the history date falls in the same month and year as glbDtRef.
            If (Not glbSnapShot.EOF AndAlso IsDate6(glbSnapShot!dtInicioValidade) AndAlso Format6(glbSnapShot!dtInicioValidade, "yyyy/mm/dd") >= Format6(locDtFaixaDe, "yyyy/mm/dd")) Or ( _
                Format6(PDtSlrDe, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy")) Then
                ' For simulated salaries vlSimulado is compared, otherwise vlFaixaSalarial; a
                ' different value replaces the band value, start date and reason code, and marks
                ' the history for rewriting.
                If locSlrSimulado <> False Then
                    If glbSnapShot!vlSimulado <> locVlSalarioFaixa Then
                        locGeraHistoricoSalarial = True
                        locVlSalarioFaixa = glbSnapShot!vlSimulado
                        locDtFaixaDe = glbSnapShot!dtInicioValidade
                        loccdMotivoReajuste = glbSnapShot!cdMotivoReajuste
                    End If
                Else
                    If glbSnapShot!vlFaixaSalarial <> locVlSalarioFaixa Then
                        locGeraHistoricoSalarial = True
                        locVlSalarioFaixa = glbSnapShot!vlFaixaSalarial
                        locDtFaixaDe = glbSnapShot!dtInicioValidade
                        loccdMotivoReajuste = glbSnapShot!cdMotivoReajuste
                    End If
                End If
            End If
            ' glbSnapShot is shared by every query in this routine, so each recordset is closed
            ' before the next supCreateRecordset call reuses it.
            glbSnapShot.Close()
        End If
        '*****************************************************************************************************************
        'Preencher os dados das faixas:
        '         locVlCotacaoFaixa
        If snpHistoricoSlr!cdIndicadorSalarioFaixa > 0 And locGeraHistoricoSalarial = False Then
            ' The band indicator quotation is checked only when nothing has changed yet, and only
            ' against a Cotacao row dated exactly locDtSalarioDe.
            glbSQL = "SELECT Cotacao.* FROM Cotacao "
            glbSQL = glbSQL + " Where Cotacao.cdIndicador = " & snpHistoricoSlr!cdIndicadorSalarioFaixa
            glbSQL = glbSQL + " and Cotacao.dtCotacao = #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then GoTo SALDATEFDEnd
            If Not glbSnapShot.EOF Then
                If glbSnapShot!VlCotacao <> locVlCotacaoFaixa Then
                    ' A new quotation counts only when its date is on or after the band start; it
                    ' then becomes the band start and the quotation value.
                    If Format6(glbSnapShot!dtCotacao, "yyyy/mm/dd") >= Format6(locDtFaixaDe, "yyyy/mm/dd") Then
                        locGeraHistoricoSalarial = True
                        locDtFaixaDe = glbSnapShot!dtCotacao
                        locVlCotacaoFaixa = glbSnapShot!VlCotacao
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If
        '*****************************************************************************************************************
        'Preencher os dados fixos:
        '         locVlCotacaoFixo
        If snpHistoricoSlr!cdIndicadorSalarioFixo > 0 And locGeraHistoricoSalarial = False Then
            ' Same quotation check for the fixed salary's indicator, again skipped once a change
            ' has been found.
            glbSQL = "SELECT Cotacao.* FROM Cotacao "
            glbSQL = glbSQL + " Where Cotacao.cdIndicador = " & snpHistoricoSlr!cdIndicadorSalarioFixo
            glbSQL = glbSQL + " and Cotacao.dtCotacao = #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then GoTo SALDATEFDEnd
            If Not glbSnapShot.EOF Then
                If glbSnapShot!VlCotacao <> locVlCotacaoFixo Then
                    If Format6(glbSnapShot!dtCotacao, "yyyy/mm/dd") >= Format6(locDtFixoDe, "yyyy/mm/dd") Then
                        locGeraHistoricoSalarial = True
                        locDtFixoDe = glbSnapShot!dtCotacao
                        locVlCotacaoFixo = glbSnapShot!VlCotacao
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If

        ' Once a change has been found, the history row is dated at the start of the salary period
        ' instead of the original history date.
        If locGeraHistoricoSalarial <> False Then
            PDtSlrDe = locDtSalarioDe
        Else
            ' With no change in value, a fixed end date that differs from dtFinalValidadeSalario
            ' still forces a rewrite dated at the period start.
            If IsDate6(locDtFixoDe) Then
                If locDtFixoAte <> snpHistoricoSlr!dtFinalValidadeSalario Then
                    locGeraHistoricoSalarial = True
                    PDtSlrDe = locDtSalarioDe
                End If
            End If
            ' A differing band end date also forces a rewrite, but leaves PDtSlrDe at the original
            ' history date.
            If IsDate6(locDtFaixaDe) Then
                If locDtFaixaAte <> snpHistoricoSlr!DtFinalValidade Then
                    locGeraHistoricoSalarial = True
                End If
            End If
        End If

        ' History is rewritten only when PinSalarioAnterior is False, a change was flagged and the
        ' period end falls in the reference month given by glbDtRef, so other months are never
        ' touched.
        If PinSalarioAnterior = False And locGeraHistoricoSalarial And Format6(locDtSalarioAte, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
            'Pegar o ultimo salario vigente, pois quando se faz movimentação de admissao
            'no proprio ano, o sistema busca o primeiro salario, o que acaba 
            'alterando a imagem do salario
            'A deleção apaga somente os residuos deste mes, sem mexer nos historicos dos outros meses.
            glbSQL = "DELETE FROM HistoricoSalarial"
            ' The delete matches the same key fields that the insert below writes, so running the
            ' routine again for the month replaces the row instead of adding a duplicate.
            glbSQL = glbSQL & " Where (HistoricoSalarial.cdMatricula =" & snpHistoricoSlr!cdMatricula
            glbSQL = glbSQL & " and HistoricoSalarial.sqContrato =" & snpHistoricoSlr!Sqcontrato
            glbSQL = glbSQL & " and HistoricoSalarial.dtHistorico =#" & Format6(PDtSlrDe, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "  and HistoricoSalarial.inMovtoFuncao =" & locInFuncao
            glbSQL = glbSQL & "  and HistoricoSalarial.inSimulado =" & locSlrSimulado
            '----------------------------------------------------------------------------------
            glbSQL = glbSQL & "  and HistoricoSalarial.cdCargo =" & snpHistoricoSlr!cdCargo
            glbSQL = glbSQL & "  and HistoricoSalarial.nrNivelCargo =" & snpHistoricoSlr!nrNivelCargo
            glbSQL = glbSQL & "  and HistoricoSalarial.cdFuncaoCargo = " & Chr(34) & supDuplicaAspas(snpHistoricoSlr!cdFuncaoCargo) & Chr(34)
            '----------------------------------------------------------------------------------
            glbSQL = glbSQL & "  and HistoricoSalarial.cdMotivo =" & loccdMotivoReajuste & ")"

            ' A failing delete or insert jumps to the end, skipping the day and value calculations
            ' below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then GoTo SALDATEFDEnd
            glbSQL = "INSERT INTO HistoricoSalarial ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "nrNivelCargo, "
            glbSQL = glbSQL & "cdFuncaoCargo, "
            glbSQL = glbSQL & "dtHistorico, "
            glbSQL = glbSQL & "InSimulado, "
            glbSQL = glbSQL & "CdMotivo, "
            glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
            glbSQL = glbSQL & "cdEstruturaSalarial,"

            glbSQL = glbSQL & "nrSequenciaFaixa, "

            glbSQL = glbSQL & "vlSalarioFaixa,"
            glbSQL = glbSQL & "VlSalario, "

            glbSQL = glbSQL & "dtValidade,"
            glbSQL = glbSQL & "dtFinalValidade,"
            glbSQL = glbSQL & "inMovtoFuncao, "
            glbSQL = glbSQL & "dtInicioValidadeSalario,"
            glbSQL = glbSQL & "dtFinalValidadeSalario,"
            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
            glbSQL = glbSQL & "tpPagamento,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
            glbSQL = glbSQL & "nrHorasSalarioFaixa,"
            glbSQL = glbSQL & "dtGravacao)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & snpHistoricoSlr!cdMatricula
            glbSQL = glbSQL & ", " & snpHistoricoSlr!Sqcontrato
            glbSQL = glbSQL & ", " & snpHistoricoSlr!cdCargo
            glbSQL = glbSQL & ", " & snpHistoricoSlr!nrNivelCargo
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpHistoricoSlr!cdFuncaoCargo) & Chr(34)
            ' The history date is PDtSlrDe, which is locDtSalarioDe whenever the value or the
            ' fixed end date changed.
            glbSQL = glbSQL & ", #" & Format6(PDtSlrDe, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & locSlrSimulado
            glbSQL = glbSQL & ", " & loccdMotivoReajuste
            glbSQL = glbSQL & ", " & snpHistoricoSlr!cdGrupoFaixaSalarial
            glbSQL = glbSQL & ", " & snpHistoricoSlr!cdEstruturaSalarial
            glbSQL = glbSQL & ", " & snpHistoricoSlr!nrSequenciaFaixa

            ' Salaries are written with four decimals and quotations and hours with two; each
            ' passes through supConverteNumeroFormatoAmericano before going into the SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(locVlSalarioFaixa, "0.0000"))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(locVlSalarioFixo, "0.0000"))

            ' Empty or invalid validity dates are written as SQL null instead of a date literal.
            glbSQL = glbSQL & ", " & If(IsDate6(locDtFaixaDe), "#" & Format6(locDtFaixaDe, "mm/dd/yyyy") & "#", "null")
            glbSQL = glbSQL & ", " & If(IsDate6(locDtFaixaAte), "#" & Format6(locDtFaixaAte, "mm/dd/yyyy") & "#", "null")

            glbSQL = glbSQL & ", " & locInFuncao
            glbSQL = glbSQL & ", " & If(IsDate6(locDtFixoDe), "#" & Format6(locDtFixoDe, "mm/dd/yyyy") & "#", "null")
            glbSQL = glbSQL & ", " & If(IsDate6(locDtFixoAte), "#" & Format6(locDtFixoAte, "mm/dd/yyyy") & "#", "null")
            glbSQL = glbSQL & ", " & snpHistoricoSlr!cdIndicadorSalarioFixo
            glbSQL = glbSQL & ", " & snpHistoricoSlr!cdIndicadorSalarioFaixa
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpHistoricoSlr!tpPagamento) & Chr(34)

            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(locVlCotacaoFixo, "0.00"))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(locVlCotacaoFaixa, "0.00"))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(snpHistoricoSlr!nrHorasSalarioFaixa, "0.00"))
            ' dtGravacao is set to the time the row is written.
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then GoTo SALDATEFDEnd
        End If

        '*****************************************************************************************************************
        '*****************************************************************************************************************
        'Determinar o salário proporcional as horas for dada (horas da verba 2100)

        '*****************************************************************************************************************
        'Ajusta o salário fixo caso a cotação tenha sido alterada
        If locVlCotacaoFixo > 0 Then
            ' A fixed value tied to an indicator is multiplied by its quotation, so 10 units at a
            ' quotation of 150 become 1500; a zero quotation leaves the value as it is.
            locVlSalarioFixo = locVlSalarioFixo * locVlCotacaoFixo
        End If
        '*****************************************************************************************************************
        'Ajusta o salário da faixa caso a cotação tenha sido alterada
        If locVlCotacaoFaixa > 0 Then
            ' Same conversion for the band value when it has a positive quotation.
            locVlSalarioFaixa = locVlSalarioFaixa * locVlCotacaoFaixa
        End If
        '*****************************************************************************************************************
        'Calcula o valor do salário conforme as horas informadas (verba de movimentacao em 2100)
        'Pegar o salario proporcional às horas e posteriormente calcular o
        'seu valor diario.

        If snpHistoricoSlr!nrHorasSalarioFaixa > 0 Then
            ' The band's reference hours come from the history row; zero or negative values become
            ' 0, which turns off the proportional branches below.
            locNrHorasReferencia = snpHistoricoSlr!nrHorasSalarioFaixa
        Else
            locNrHorasReferencia = 0
        End If

        ' Each payment type computes the month's scale hours as daily hours times the last day of
        ' the month, so 8 hours times 30 days gives 240.
        If locTpPagto = "M" Then
            '*************************************************************************************************
            'Calculo da divisão do salário mensal proporcional conforme a escala do mês. Esta delaração podia ficar
            'logo abaixo da linha "Case Is = "M", mas como o valor é usado em outros pontos, foi necessário colocá-la
            'em um ponto comum.
            locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
            ' The formatted hours are cut two characters after the first comma; with a comma as
            ' the decimal separator, 7.3333 times 30 gives "219,9990", which becomes 219.99.
            locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), _
                            1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
            ' Zero scale hours would cause a division by zero below, so the routine stops here.
            If locHrsMesEscala = 0 Then GoTo SALDATEFDEnd
            'Por default os técnicos sempre querem que o salário na TRCT seja o proporcional.
            If PHrsMvtoVerba2100 > 0 Then
                ' With movement hours, the monthly band value is prorated by reference hours
                ' between 0 and 500 (exclusive): a band of 2200 at 220 hours with 110 hours gives
                ' 1100.
                If ((locNrHorasReferencia > 0) And (locNrHorasReferencia < 500)) Then
                    locVlSalarioFaixa = locVlSalarioFaixa / locNrHorasReferencia * PHrsMvtoVerba2100
                Else
                    ' Without valid reference hours, the scale hours act as the divisor: 2400 over
                    ' 240 hours with 120 hours gives 1200.
                    locVlSalarioFaixa = locVlSalarioFaixa / locHrsMesEscala * PHrsMvtoVerba2100
                End If
            Else
                ' Without movement hours, the band is rescaled from its reference hours to the
                ' month's scale hours: 2200 at 220 reference hours and 219.99 scale hours gives
                ' 2199.9. The fixed monthly salary is not changed in this branch.
                If ((locNrHorasReferencia > 0) And (locNrHorasReferencia < 500)) Then
                    locVlSalarioFaixa = locVlSalarioFaixa / locNrHorasReferencia * locHrsMesEscala
                End If
            End If
        ElseIf locTpPagto = "D" Then

            ' For the "D" payment type the day-based value is divided by daily hours and
            ' multiplied by monthly hours, so 100 at 8 hours a day over 240 hours becomes 3000.
            locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
            locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), _
                            1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
            If locHrsMesEscala = 0 Then GoTo SALDATEFDEnd

            '*************************************************************************************************
            locVlSalarioFixo = locVlSalarioFixo / locHrsDiaEscala * locHrsMesEscala
            '*****************************************************************************************
            locVlSalarioFaixa = locVlSalarioFaixa / locHrsDiaEscala * locHrsMesEscala
            '*****************************************************************************************
            If PHrsMvtoVerba2100 > 0 Then
                ' Movement hours then prorate the monthly amount: 3000 over 240 hours with 120
                ' hours gives 1500.
                locVlSalarioFixo = locVlSalarioFixo / locHrsMesEscala * PHrsMvtoVerba2100
                locVlSalarioFaixa = locVlSalarioFaixa / locHrsMesEscala * PHrsMvtoVerba2100
            End If
        Else
            ' Any other payment type is treated as an hourly rate and multiplied by the month's
            ' scale hours, so 10 times 240 gives 2400, and movement hours prorate it as in the "D"
            ' branch.
            locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
            locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), _
                            1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
            If locHrsMesEscala = 0 Then GoTo SALDATEFDEnd

            '*************************************************************************************************
            '*****************************************************************************************
            locVlSalarioFixo = locVlSalarioFixo * locHrsMesEscala
            locVlSalarioFaixa = locVlSalarioFaixa * locHrsMesEscala
            '*****************************************************************************************

            If PHrsMvtoVerba2100 > 0 Then
                locVlSalarioFixo = locVlSalarioFixo / locHrsMesEscala * PHrsMvtoVerba2100
                locVlSalarioFaixa = locVlSalarioFaixa / locHrsMesEscala * PHrsMvtoVerba2100
            End If
        End If

        ' The number of days in the month follows from the hours, so 240 scale hours at 8 hours a
        ' day gives 30.
        locDiasMes = locHrsMesEscala / locHrsDiaEscala
        '*****************************************************************************************************************
        'Corrigir o periodo do historico quando o valor do recebimento é diferente do valor do salário
        '*****************************************************************************************************************
        '*****************************************************************************************************************
        'Ajustar as datas 
        '*****************************************************************************************************************
        'FIXO
        If IsDate6(locDtFixoDe) Then
            ' The fixed validity is clipped to the salary period: a start after the period end
            ' clears both dates, and an earlier start moves up to the period start.
            If Format6(locDtFixoDe, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                locDtFixoDe = ""
                locDtFixoAte = ""
            Else
                If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then locDtFixoDe = locDtSalarioDe
                ' An end before the period start clears the fixed validity, an end after the
                ' period end is cut to it, and a missing end becomes the period end; a period from
                ' day 1 to 30 with a fixed start on day 10 and no end gives days 10 to 30.
                If IsDate6(locDtFixoAte) Then
                    If Format6(locDtFixoAte, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                        locDtFixoDe = ""
                        locDtFixoAte = ""
                    ElseIf Format6(locDtFixoAte, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                        locDtFixoAte = locDtSalarioAte
                    End If
                Else
                    locDtFixoAte = locDtSalarioAte
                End If
            End If
        End If
        '*****************************************************************************************************************
        'FAIXA
        If IsDate6(locDtFaixaDe) Then
            ' The band validity is clipped by the same rules as the fixed validity.
            If Format6(locDtFaixaDe, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                locDtFaixaDe = ""
                locDtFaixaAte = ""
            Else
                If Format6(locDtFaixaDe, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then locDtFaixaDe = locDtSalarioDe
                If IsDate6(locDtFaixaAte) Then
                    If Format6(locDtFaixaAte, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                        locDtFaixaDe = ""
                        locDtFaixaAte = ""
                    ElseIf Format6(locDtFaixaAte, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                        locDtFaixaAte = locDtSalarioAte
                    End If
                Else
                    locDtFaixaAte = locDtSalarioAte
                End If
            End If
        End If
        '*****************************************************************************************************************
        'Ajustar as datas da validade em que o salário é valido
        'Fixo e Faixa com data
        If IsDate6(locDtFixoDe) And IsDate6(locDtFixoAte) And IsDate6(locDtFaixaDe) And IsDate6(locDtFaixaAte) Then
            ' When both salaries have full ranges, the band range is widened to cover the fixed
            ' range, and the overall validity follows the band.
            If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(locDtFaixaDe, "yyyy/mm/dd") Then locDtFaixaDe = locDtFixoDe
            If Format6(locDtFixoAte, "yyyy/mm/dd") > Format6(locDtFaixaAte, "yyyy/mm/dd") Then locDtFaixaAte = locDtFixoAte

            ' An end date whose day number is past locUltimoDiaMes loses one day, so with
            ' locUltimoDiaMes at 30 an end on day 31 becomes day 30.
            If Day(locDtFixoAte) > locUltimoDiaMes Then locDtFixoAte = DateAdd6("d", -1, locDtFixoAte)
            If Day(locDtFaixaAte) > locUltimoDiaMes Then locDtFaixaAte = DateAdd6("d", -1, locDtFaixaAte)

            ' Day counts include both ends, so days 10 to 30 give 21.
            locDiasSlrFixo = DateDiff6("d", locDtFixoDe, locDtFixoAte) + 1
            locDiasSlrFaixa = DateDiff6("d", locDtFaixaDe, locDtFaixaAte) + 1
            locDtValidadeDe = locDtFaixaDe
            locDtValidadeAte = locDtFaixaAte
            'Somente Fixo com data
        ElseIf IsDate6(locDtFixoDe) And IsDate6(locDtFixoAte) Then
            If Day(locDtFixoAte) > locUltimoDiaMes Then locDtFixoAte = DateAdd6("d", -1, locDtFixoAte)

            locDiasSlrFixo = DateDiff6("d", locDtFixoDe, locDtFixoAte) + 1

            ' False is stored as 0, so a salary with no dated range contributes no days.
            locDiasSlrFaixa = False
            locDtValidadeDe = locDtFixoDe
            locDtValidadeAte = locDtFixoAte
            'Somente Faixa com data
        ElseIf IsDate6(locDtFaixaDe) And IsDate6(locDtFaixaAte) Then
            If Day(locDtFaixaAte) > locUltimoDiaMes Then locDtFaixaAte = DateAdd6("d", -1, locDtFaixaAte)

            ' Only the band has a range here, so the fixed day count is zero and the validity
            ' follows the band.
            locDiasSlrFixo = False
            locDiasSlrFaixa = DateDiff6("d", locDtFaixaDe, locDtFaixaAte) + 1
            locDtValidadeDe = locDtFaixaDe
            locDtValidadeAte = locDtFaixaAte
        End If
        '************************************************************************************
        'Verifica se o periodo é de fevereiro para ver se o ultimo dia do mes 
        'deve ser incluido dentro do historico
        If IsDate6(locDtFixoAte) Then
            ' In February, when the fixed range ends on the period end and locUltimoDiaMes is
            ' greater than that day, the missing days are added; with locUltimoDiaMes at 30 and a
            ' period ending on day 28, two days are added.
            If Month(locDtFixoAte) = 2 And (Format6(locDtFixoAte, "yyyy/mm/dd") = Format6(locDtSalarioAte, "yyyy/mm/dd")) Then
                If locUltimoDiaMes > Day(locDtSalarioAte) Then
                    locDiasSlrFixo = locDiasSlrFixo + (locUltimoDiaMes - Day(locDtSalarioAte))
                End If
            End If
        End If
        '************************************************************************************
        'Verifica se o periodo é de fevereiro para ver se o ultimo dia do mes 
        'deve ser incluido dentro do historico
        If IsDate6(locDtFaixaAte) Then
            ' The same February completion applies to the band day count.
            If Month(locDtFaixaAte) = 2 And (Format6(locDtFaixaAte, "yyyy/mm/dd") = Format6(locDtSalarioAte, "yyyy/mm/dd")) Then
                If locUltimoDiaMes > Day(locDtSalarioAte) Then
                    locDiasSlrFaixa = locDiasSlrFaixa + (locUltimoDiaMes - Day(locDtSalarioAte))
                End If
            End If
        End If
        '************************************************************************************
        If locDiasSlrFaixa > 0 Then locDiasSlrFaixa = locDiasSlrFaixa - locDiasSlrFixo
        '************************************************************************************
SALDATEFDEnd:
    End Sub


End Module
