' Adds values already posted to the financial ledger (FichaFinanceira) of the same person's other
' contracts into the current calculation's shared verba slots. One query lists every other
' matrícula/contract pair of the person in sncFuncionario that has ledger rows for either the
' current calculation (glcDataCalculo, GlcTipoCalculo) or PData's month with type PtpCalculo. For
' each pair, BuscaValorFicha reads a fixed set of source verbas. The results are added to slots
' found through arrayVerbaApontador, and each slot is then flagged for saving with zero
' quantities. The caller must first position sncFuncionario, set the glc* globals and load
' arrayVerbaFicha and arrayVerbaApontador, because every value is added to whatever those slots
' already hold.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO


    ''' <summary>
    ''' PData is a date string, and only its month and year reach the query. PtpCalculo is used both
    ''' in the second EXISTS filter and in every BuscaValorFicha call, so the values read always
    ''' belong to that calculation type, even when the contract qualified through the first EXISTS
    ''' branch.
    ''' </summary>
    Public Sub BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar(ByVal PData As String,
                                                                         ByVal PtpCalculo As Short)

        ' The recordset is opened forward-only, so the loop reads each contract exactly once and
        ' cannot rewind.
        Dim rsTemp As DAORecordset

        ' glbSQL is a shared global and is overwritten here, so any SQL held in it by a caller is
        ' lost.
        glbSQL = "Select cdMatricula, sqContrato from Funcionario"
        glbSQL = glbSQL & " where Funcionario.cdPessoa = " & sncFuncionario.Item("cdPessoa").Value
        ' This keeps a row when either the matrícula or the contract sequence differs, which
        ' excludes only the exact current pair. For example, if the current pair is (100, 1), then
        ' (100, 2) and (200, 1) are kept and (100, 1) is dropped.
        glbSQL = glbSQL & " and (Funcionario.cdMatricula <> " & sncFuncionario.Item("cdMatricula").Value
        glbSQL = glbSQL & " or Funcionario.sqContrato <> " & sncFuncionario.Item("Sqcontrato").Value & ")"
        ' The two EXISTS tests are joined by OR inside one parenthesis, so a contract qualifies if
        ' it has ledger rows for the current competence and type, or for PData's month and
        ' PtpCalculo.
        glbSQL = glbSQL & " and (exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato  = Funcionario.sqContrato "
        ' The date is written as mm/dd/yyyy between # signs, which is the Access/Jet date-literal
        ' form. This keeps the literal unambiguous whatever the regional date setting is.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & GlcTipoCalculo & ")"
        glbSQL = glbSQL & " or "
        glbSQL = glbSQL & " exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato  = Funcionario.sqContrato "
        ' PData is cut to mm/yyyy, prefixed with "01/" and formatted again as mm/dd/yyyy. Any day
        ' inside PData's month therefore yields the same competence date.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & PtpCalculo & ")"
        glbSQL = glbSQL & " )"
        ' This sort sets the order in which contracts are visited. That order matters only for the
        ' slots that are reset inside the loop below; every other slot gets a plain sum.
        glbSQL = glbSQL & " order by cdMatricula+sqContrato asc"
        ' If the recordset cannot be created, the method returns before touching any slot, so no
        ' partial values are added.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, rsTemp) Then
            Exit Sub
        End If
        ' When no other contract qualifies, the loop body never runs and all slots keep their
        ' incoming values.
        Do Until rsTemp.EOF
            'Valor Integral de Ficha ( Verba de Retorno /qt parcial -> 49- Base DSR para Média de Verbas Variáveis)
            If GlcTipoCalculo = 10 And
               sncFuncionario.Item("TemMultiContrato").Value > 0 And
               sncFuncionario.Item("TemRescisaoOutras").Value = 0 And
               Not VB6Methods.IsDate6(glcDtRescisao) Then
                ' This reset runs on every pass when all four conditions hold: type 10, multiple
                ' contracts, TemRescisaoOutras equal to 0, and glcDtRescisao not a valid date.
                ' Slots 1367 and 1370 therefore end with only the value from the last contract in
                ' the sort order, not a sum.
                arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral = 0
            End If
            ' The period dates are compared as yyyy/mm/dd strings, whose text order matches date
            ' order. The branch applies only to type 9 retroactive calculations with encargos
            ' where glcPeriodoPontoAte falls before glcPeriodoDtRefDe.
            If glcCalculoRetroativoSemFichaMes And
            sncFuncionario.Item("TemMultiContrato").Value > 0 And
            glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.comEncargos And
            GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                ' In this case the value read for source verba 3123 goes into the module-level
                ' accumulator instead of slot 1367. Nothing in this method resets that
                ' accumulator, so it keeps growing across contracts and across calls.
                valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar += BuscaValorFicha("B",
                                                                                                            "VM",
                                                                                                            rsTemp("cdMatricula").Value,
                                                                                                            rsTemp("Sqcontrato").Value,
                                                                                                            PData,
                                                                                                            PtpCalculo,
                                                                                                            1,
                                                                                                            3123, "W")
            Else
                ' In the normal path, the value of source verba 3123 from the other contract is
                ' added straight into slot 1367.
                arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                    "VM",
                                                                                                    rsTemp("cdMatricula").Value,
                                                                                                    rsTemp("Sqcontrato").Value,
                                                                                                    PData,
                                                                                                    PtpCalculo,
                                                                                                    1,
                                                                                                    3123, "W")
            End If
            ' These flags are set on every pass, even when the value read is zero or the 3123
            ' value went to the separate accumulator. Slot 1367 is therefore always marked for
            ' saving once any contract qualifies.
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).tpHabilitacao.Value = "B"
            ' Both quantities are forced to zero, so the slot carries only a value. Any quantity
            ' set earlier for it is discarded.
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).QtMensal = 0

            'Valor Integral de Ficha ( Verba de Retorno /qt parcial ->6360 Base de IR/s/Ferias do 13.Salario de Outras Empresas)
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                3124, "W")
            ' Slot 1407 receives source verba 3124 and gets the same flag pattern: save "S",
            ' movement enabled "S", process enabled "N", type "B" and zero quantities.
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).QtMensal = 0

            'Valor da Ficha (verba de retorno /qt parcial -> 5030-Valor de consignacao do IR em f?rias do mes.)
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1110, "W")
            ' The flags mirror the other slots, so 1370 is saved even when all contracts return
            ' zero.
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0

            'Valor da Ficha (verba de retorno /qt parcial -> 5032 -  Valor de consignacao do IR em ferias no mes - 13o. outras empresas.)
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1111, "W")
            ' Slot 1408 is flagged for saving and marked type "B" with no quantity.
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).QtMensal = 0

            'Valor de Ficha para Grava"o
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VI",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                3190, "W")
            ' Slot 1412 is filled from source verba 3190, read with "VI" as the second argument
            ' where most other reads pass "VM".
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).QtMensal = 0

            'Valor de Ficha para Grava"o
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VI",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                3205, "W")
            ' Slot 1418 accumulates source verba 3205, also read with "VI", and is flagged like
            ' the others.
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1418).Apontador).QtMensal = 0

            ' Only when GlcOpcaoCalculo is 2, slot 1470 adds the same two sources used for 1418
            ' and 1412 (3205 and 3190), this time read with "VM". For example, if they return 40
            ' and 60 for a contract, 1470 grows by 100 for that contract.
            If GlcOpcaoCalculo = 2 Then
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                   "VM",
                                                                                                   rsTemp("cdMatricula").Value,
                                                                                                   rsTemp("Sqcontrato").Value,
                                                                                                   PData,
                                                                                                   PtpCalculo,
                                                                                                   1,
                                                                                                   3205, "W")

                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                   "VM",
                                                                                                   rsTemp("cdMatricula").Value,
                                                                                                   rsTemp("Sqcontrato").Value,
                                                                                                   PData,
                                                                                                   PtpCalculo,
                                                                                                   1,
                                                                                                   3190, "W")
                ' These flags sit inside the branch, so with any other option slot 1470 is neither
                ' changed nor marked for saving here.
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).tpHabilitacao.Value = "B"
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).QtMensal = 0
            End If

            Dim cdverbaDestino As Short

            ' Slot 1160's cdverbaDestino is saved and set to 0 only while source verba 1160 is
            ' read into slot 1413. The saved value is written back right after the read.
            cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino = 0
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                               "VM",
                                                                                               rsTemp("cdMatricula").Value,
                                                                                               rsTemp("Sqcontrato").Value,
                                                                                               PData,
                                                                                               PtpCalculo,
                                                                                               1,
                                                                                               1160, "W")
            ' Restoring the saved code leaves slot 1160's own setting as it was before this pass,
            ' so later passes and later callers see the original value.
            arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino = cdverbaDestino
            ' Slot 1413 then gets the standard flags and zero quantities.
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).QtMensal = 0

            'FGTS
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1309, "W")
            ' Slot 1414 accumulates source verba 1309 from each contract and is flagged for
            ' saving.
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).QtMensal = 0

            '1415 > Valor da FGTS - Média de Verbas Variáveis
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1161, "W")
            ' Slot 1415 accumulates source verba 1161 per contract and is set to the same
            ' value-only state.
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).QtMensal = 0

            'Valor diferenca FGTS
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1199, "W")
            ' Slot 1416 adds source verba 1309's neighbour code 1199 from each contract, with the
            ' usual flags.
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).QtMensal = 0

            'Valor FGTS Rescis"o
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).vlIntegral += BuscaValorFicha("B",
                                                                                                "VM",
                                                                                                rsTemp("cdMatricula").Value,
                                                                                                rsTemp("Sqcontrato").Value,
                                                                                                PData,
                                                                                                PtpCalculo,
                                                                                                1,
                                                                                                1310, "W")
            ' Slot 1417 accumulates source verba 1310 and is flagged like the rest.
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).QtMensal = 0

            ' Without this advance the loop would re-read the same contract forever and keep
            ' adding its values.
            rsTemp.MoveNext()
        Loop
        ' Close is reached only after a successful open, because the earlier failure path returns
        ' before any recordset exists.
        rsTemp.Close()
    End Sub


End Module
