' Loads a month's payroll ledger entries (verbas) from the company database and splits them by
' employee and by calculation (habilitação). The constructor normalises the competência to the
' first day of the month and runs Inicializar. Inicializar runs one SQL query and groups the rows
' into Funcionarios. It then applies a fixed chain of adjustments per employee: vacation grouping,
' INSS transfer, removal of duplicated payrolls, and the INSS recalculation. Those steps edit the
' employee's verba and habilitação lists in place, then hand them to
' FuncionarioFichaFinanceira.AdicionarFichaFinanceira. RegrasAplicar is shared across employees
' and its two rescission flags are overwritten for each employee before that employee's fichas are
' added.
Imports GP.Dominio
Imports GP.DAO.extDAO
Imports SULibrary
Imports VBLibrary
Public Class VerbasFichaFinanceira
    ''' <summary>
    ''' Sets only Regras: RegrasAplicar stays Nothing and Inicializar is not called, so Funcionarios
    ''' stays empty.
    ''' </summary>
    Public Sub New()
        Regras = New Regras()
        Me.Regras = New Regras()
    End Sub
    ''' <summary>
    ''' Filled only by SepararFuncionarios, one entry per distinct Matricula/Contrato pair found in
    ''' the query result.
    ''' </summary>
    Public Property Funcionarios As List(Of FuncionarioFichaFinanceira) = New List(Of FuncionarioFichaFinanceira)()
    Private Property Regras As Regras
    Private Property RegrasAplicar As RegrasAplicar
    ''' <summary>
    ''' Always the first day of the month. It filters the query and serves as the date of the merged
    ''' vacation habilitação in AgruparVerbasDeFerias.
    ''' </summary>
    Private ReadOnly _competencia As Date
    ''' <summary>
    ''' All database work happens here, so constructing the object runs the ledger query, plus
    ''' per-employee lookups. A caller-supplied RegrasAplicar is used as is, and its rescission
    ''' flags are later mutated.
    ''' </summary>
    Public Sub New(competencia As Date, Optional carregarVerbasFormadoras As Boolean = False, Optional regrasAplicar As RegrasAplicar = Nothing)
        Me.Regras = New Regras()
        If regrasAplicar Is Nothing Then
            Me.RegrasAplicar = New RegrasAplicar()
        Else
            Me.RegrasAplicar = regrasAplicar
        End If
        _competencia = competencia.PrimeiroDiaDoMes()
        Inicializar(carregarVerbasFormadoras)
    End Sub
    ''' <summary>
    ''' Inicializa as informações da Ficha Financeira por funcionarios
    ''' </summary>
    ''' <remarks>
    ''' O calculo das informações da Ficha Financeira compreende os cálculos: Rescisão, Régimes de Repouso, Décimo Terceiro Salário, Folha Mensal e Folha Complementar
    ''' </remarks>
    Private Sub Inicializar(carregarVerbasFormadoras As Boolean)
        'A caixa "exibir verbas formadoras", deve ser usada apenas como visuaiização, pois duplica em casos de formadores e agrupador de formador
        Dim scriptVerbasFormadoras As String = " AND (V.tpCategoria <> 'F')"

        ' The inner query sums vlMensal by inRetificacao (B = month, C and D = corrections) per
        ' employee, contract, competência, calculation, habilitação, verba and payment date. It
        ' keeps non-complementary rows of this competência, plus complementary rows from earlier
        ' competências paid in this month. The outer query remaps TipoCalculo: 5, 6 and 7 become
        ' 6, and rescission rows of employees whose INSITUACAOFUNCIONAL is not 1 become the
        ' monthly payroll. For category D, ValorMensal is the absolute value of vlMes - C + D
        ' (vlMes 100, C 150, D 10 gives 40). Chave keeps the raw, unmapped TipoCalculo.
        ' FERIASPAGTOFOLHA is 'N' when no matching PERIODOCONCESSAO exists.
        Dim sqLscript As String = $"
SELECT
	VERBASFF.Matricula,
	VERBASFF.Contrato,
    CASE WHEN VERBASFF.TipoCalculo IN (5, 6, 7 ) THEN
        6
         WHEN (VERBASFF.INSITUACAOFUNCIONAL <> 1 AND VERBASFF.TipoCalculo IN ({CInt(TipoCalculo.Rescisao)}, {CInt(TipoCalculo.RescisaoComplementar)})) THEN
        {CInt(TipoCalculo.FolhaMensal)}
        WHEN VERBASFF.TipoCalculo = {CInt(TipoCalculo.RescisaoComplementar)} THEN
        {CInt(TipoCalculo.Rescisao)}
    ELSE
        VERBASFF.TipoCalculo
    END as TipoCalculo,
	VERBASFF.CompetenciaPrestacaoContas,
	VERBASFF.Competencia,
	VERBASFF.Pagamento,
	VERBASFF.cdVerba AS Verba,
	VERBASFF.SequenciaHabilitacao,
	CASE V.tpCategoria
		WHEN 'F' THEN 0
		WHEN 'V' THEN 1
		WHEN 'P' THEN 2
		WHEN 'D' THEN 3
	END AS TipoVerba,
	CASE V.TpCategoria
		WHEN 'D' THEN
			CASE
				WHEN( vlMes + vlRetificadoD ) > vlRetificadoC THEN vlMes - vlRetificadoC + vlRetificadoD
				ELSE vlRetificadoC - vlMes - vlRetificadoD
			END
		ELSE
			CASE
				WHEN( vlMes + vlRetificadoC ) > vlRetificadoD THEN vlMes + vlRetificadoC - vlRetificadoD
				ELSE vlRetificadoD - vlMes + vlRetificadoC
			END
	END AS ValorMensal,
	CONCAT(CONVERT(VARCHAR, VERBASFF.Competencia, 111), ';', VERBASFF.TipoCalculo, ';', VERBASFF.SequenciaHabilitacao) AS Chave,
    CASE WHEN VERBASFF.TipoCalculo = {CInt(TipoCalculo.Ferias)}
        THEN CONCAT(CASE V.tpCategoria
		                WHEN 'F' THEN 0
		                WHEN 'V' THEN 1
		                WHEN 'P' THEN 2
		                WHEN 'D' THEN 3
	                END, ';', VERBASFF.cdVerba)
    END AS ChaveVerbasFerias,
	COALESCE(P.INPAGTOFOLHA,'N') AS FERIASPAGTOFOLHA
FROM (
SELECT
	FF.cdMatricula AS Matricula,
	FF.sqContrato AS Contrato,
	FF.tpCalculo AS TipoCalculo,
	CASE FF.tpCalculo 
		WHEN 1 THEN FF.dtCompetencia /* Rescisão */
		WHEN 2 THEN FF.dtPagamento /* Rescisão Complementar */
		WHEN 3 THEN /* Férias */
			CASE (SELECT TOP 1 PC.InTransicaoVerbas
			      FROM PERIODOCONCESSAO PC
				  WHERE PC.CdMatricula = FF.cdMatricula
					AND PC.SqContrato = FF.sqContrato
					AND PC.SqHabilitacaoFicha = FF.sqHabilitacao)
				WHEN 'I' THEN FF.dtCompetencia
				ELSE FF.dtPagamento
			END
		WHEN 5       THEN FF.dtCompetencia /* Décimo Terceiro */
		WHEN 6       THEN FF.dtCompetencia /* Décimo Terceiro */
		WHEN 7       THEN FF.dtCompetencia /* Décimo Terceiro */
		WHEN 9       THEN FF.dtCompetencia /* Folha Mensal */
		WHEN 10      THEN FF.dtPagamento /* Folha Complementar */		
		ELSE FF.dtCompetencia
	END AS CompetenciaPrestacaoContas,
	CONVERT(DATE, FF.dtCompetencia) AS Competencia,
	FF.dtPagamento AS Pagamento,
	FF.cdVerba,	
    CASE WHEN FF.TPCALCULO = 3 
         THEN 1
         ELSE FF.sqHabilitacao 
    END AS SequenciaHabilitacao,
	Sum(CASE inRetificacao
            WHEN 'B' THEN vlMensal
            ELSE 0
        END) vlMes,
    Sum(CASE inRetificacao
            WHEN 'C' THEN vlMensal
            ELSE 0
        END) vlRetificadoC,
    Sum(CASE inRetificacao
            WHEN 'D' THEN vlMensal
            ELSE 0
        END) vlRetificadoD,
     F.INSITUACAOFUNCIONAL                        
FROM FICHAFINANCEIRA FF
	INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
    INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba 
WHERE ((FF.tpCalculo <> {CInt(TipoCalculo.FolhaComplementar)} AND FF.dtCompetencia = '{_competencia.ToSql()}') OR 
      (FF.tpCalculo = {CInt(TipoCalculo.FolhaComplementar)} AND FF.dtCompetencia < '{_competencia.ToSql()}' AND 
	   YEAR(FF.dtPagamento) = {_competencia.Year} AND MONTH(FF.dtPagamento) = {_competencia.Month}))
  AND FF.sqHabilitacao > 0
  AND FF.vlMensal > 0
  {If(carregarVerbasFormadoras, String.Empty, scriptVerbasFormadoras)}
GROUP BY FF.cdMatricula,
         FF.sqContrato,
         FF.dtCompetencia,
         FF.tpCalculo,
         FF.sqHabilitacao,
         FF.cdVerba,
		 FF.dtPagamento,
		 F.INSITUACAOFUNCIONAL
) VERBASFF
	INNER JOIN VERBA V ON V.cdVerba = VERBASFF.cdVerba 
	LEFT JOIN PERIODOCONCESSAO P ON P.CdMatricula = VERBASFF.Matricula 
	      AND P.SqContrato = VERBASFF.Contrato
		  AND LEFT(CONVERT(VARCHAR,VERBASFF.Competencia,112),6) = LEFT(CONVERT(VARCHAR,P.DtPgtoFolha,112),6)
		  AND P.INPAGTOFOLHA = 'S'
		  AND P.INPGTOSALARIOMESFERIAS = 'S' 
"
        ' Materialised as a List because the later steps mutate and remove its items.
        Dim verbasFicha As List(Of VerbaFichaFinanceiraTemp) = glbDatabaseEmpresaODBC.ConsultarSql(sqLscript).AsEnumerable(Of VerbaFichaFinanceiraTemp)().ToList()
        'Separar por funcionario
        SepararFuncionarios(verbasFicha)
        ' Must run after SepararFuncionarios, since it iterates the Funcionarios that call just
        ' built.
        SepararFichasFinanceirasFuncionarios(verbasFicha)
    End Sub

    Private Sub SepararFuncionarios(verbasFicha As List(Of VerbaFichaFinanceiraTemp))
        Funcionarios.AddRange(verbasFicha.GroupBy(Function(v) New With {Key v.Matricula, Key v.Contrato}).[Select](Function(f) New FuncionarioFichaFinanceira() With {
            .Matricula = f.Key.Matricula,
            .Contrato = f.Key.Contrato
        }))
    End Sub

    ''' <summary>
    ''' Separar as fichas financeiras por funcionario, habilitação, tipo de calculo. Apartir da competencia de calculo
    ''' </summary>
    ''' <param name="verbasFicha">Informações da consulta no banco</param>
    Private Sub SepararFichasFinanceirasFuncionarios(verbasFicha As List(Of VerbaFichaFinanceiraTemp))
        ' Each employee is processed independently against its own filtered copy of the rows, so
        ' removals never touch other employees' data.
        For Each funcionarioFichaFinanceira As FuncionarioFichaFinanceira In Me.Funcionarios
            Dim verbasFuncionario As List(Of VerbaFichaFinanceiraTemp) = verbasFicha.Where(Function(f) f.Matricula = funcionarioFichaFinanceira.Matricula AndAlso f.Contrato = funcionarioFichaFinanceira.Contrato).ToList()
            ' One habilitação per Chave (competência;raw calculation type;sequence), with its
            ' fields taken from the group's first row. Two raw types mapped to the same
            ' TipoCalculo, such as 5 and 7, therefore yield two habilitações both typed 6.
            Dim habilitacaoCalculos As List(Of HabilitacaoCalculo) = verbasFuncionario.GroupBy(Function(v) v.Chave).[Select](Function(r) New HabilitacaoCalculo() With {
                .Competencia = r.ElementAt(0).Competencia,
                .TipoCalculo = r.ElementAt(0).TipoCalculo,
                .SequenciaHabilitacao = r.ElementAt(0).SequenciaHabilitacao
            }).ToList()

            ' The order matters because every step edits the same lists. Vacation sequences are
            ' normalised to 1 here before the transfer and removal steps compare
            ' SequenciaHabilitacao, and the INSS recalculation runs on the lists as left by the
            ' earlier removals.
            AgruparVerbasDeFerias(verbasFuncionario, habilitacaoCalculos)
            TransferirVerbasDeFolhaParaFichaDeFerias(verbasFuncionario, habilitacaoCalculos)
            ExcluirTipoDeCalculoFolhaMensalSeExistirFolhaDeRescisao(habilitacaoCalculos)
            ExcluirVerbasFolhasComplementaresPagasNaFolhaMensal(habilitacaoCalculos, verbasFuncionario)
            ExcluirVerbasDecimoTerceiroNaRecisao(verbasFuncionario, habilitacaoCalculos)
            RecaculaINSSNormalFerias(verbasFuncionario, habilitacaoCalculos)
            ' These flags live on the shared RegrasAplicar, so they describe only the current
            ' employee and must be set before that employee's AdicionarFichaFinanceira calls.
            Me.RegrasAplicar.ExcluirVerbaDecimoNaRescisao = habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.DecimoTerceiroSalarioAnual)
            Me.RegrasAplicar.ExcluirVerbaFeriasNaRescisao = habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.Ferias)

            For Each habilitacao As HabilitacaoCalculo In habilitacaoCalculos
                ' Receives the employee's full verba list for every habilitação.
                funcionarioFichaFinanceira.AdicionarFichaFinanceira(_competencia, habilitacao, verbasFuncionario, Me.Regras, Me.RegrasAplicar)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only the habilitação entries are removed. The monthly payroll verbas stay in
    ''' verbasFuncionario.
    ''' </summary>
    Private Sub ExcluirTipoDeCalculoFolhaMensalSeExistirFolhaDeRescisao(habilitacaoCalculos As List(Of HabilitacaoCalculo))
        If Me.RegrasAplicar.ExcluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal Then
            If habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.FolhaMensal) AndAlso habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.Rescisao) Then
                habilitacaoCalculos.RemoveAll(Function(h) h.TipoCalculo = TipoCalculo.FolhaMensal)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Removes each complementary payroll flagged as paid together with the monthly payroll,
    ''' dropping both its verbas and its habilitação.
    ''' </summary>
    Private Sub ExcluirVerbasFolhasComplementaresPagasNaFolhaMensal(habilitacaoCalculos As List(Of HabilitacaoCalculo), verbasFuncionario As List(Of VerbaFichaFinanceiraTemp))
        If Me.RegrasAplicar.IgnorarFolhasComplementaresPagasNaFolhaMensal Then
            ' Removals are collected and applied after the loop, because removing from
            ' habilitacaoCalculos while the Where enumerates it would throw an
            ' InvalidOperationException.
            Dim habilitacaoComplementarParaRemover As List(Of HabilitacaoCalculo) = New List(Of HabilitacaoCalculo)()

            For Each habilitacao As HabilitacaoCalculo In habilitacaoCalculos.Where(Function(h) h.TipoCalculo = TipoCalculo.FolhaComplementar)
                ' One database query per complementary habilitação of each employee.
                If HabilitacaoComplementarPagoNaFolhaMensal(habilitacao) Then
                    verbasFuncionario.RemoveAll(Function(v) v.TipoCalculo = TipoCalculo.FolhaComplementar AndAlso v.SequenciaHabilitacao = habilitacao.SequenciaHabilitacao AndAlso v.Competencia = habilitacao.Competencia)
                    habilitacaoComplementarParaRemover.Add(habilitacao)
                End If
            Next

            habilitacaoComplementarParaRemover.ForEach(Sub(h) habilitacaoCalculos.Remove(h))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the flag by competência and calculation type 10 only and reads the first row
    ''' returned. It returns False when no row exists.
    ''' </summary>
    Private Function HabilitacaoComplementarPagoNaFolhaMensal(habilitacao As HabilitacaoCalculo) As Boolean
        Dim sqlScript As String = $"
SELECT
	INPAGACOMPJUNTOFOLHA
FROM HABILITACAOCALCULO
WHERE DTCOMPETENCIA = '{habilitacao.Competencia.ToSql()}'
  AND TPCALCULO = 10
"
        Dim rs = glbDatabaseEmpresaODBC.ConsultarSql(sqlScript)

        Try
            If Not rs.EOF Then
                Return Convert.ToBoolean(rs("INPAGACOMPJUNTOFOLHA").Value)
            Else
                Return False
            End If

        Finally
            ' The recordset is closed in Finally, so it is released even when the conversion
            ' throws.
            rs.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Resolves vacation verbas duplicated in the monthly payroll, in a direction that depends on
    ''' FERIASPAGTOFOLHA.
    ''' </summary>
    Private Sub TransferirVerbasDeFolhaParaFichaDeFerias(verbasFuncionario As List(Of VerbaFichaFinanceiraTemp), habilitacaoCalculos As List(Of HabilitacaoCalculo))
        If Me.RegrasAplicar.TransferirVerbaInssDaFolhaMensalParaFichaDeFerias Then
            If habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.Ferias) Then
                ' The check spans all of the employee's verbas, not only vacation rows: a single
                ' 'N' (no PERIODOCONCESSAO paid in the payroll) selects the transfer branch.
                If verbasFuncionario.Exists(Function(v) v.FeriasPagtoFolha = "N") Then
                    ' Selects only verbas listed in Regras.VerbasTransferirDaFolhaMensalParaFerias
                    ' that have no vacation counterpart, so nothing is moved twice.
                    Dim verbasParaTransferir = verbasFuncionario.Where(Function(v) v.TipoCalculo = TipoCalculo.FolhaMensal AndAlso Regras.VerbasTransferirDaFolhaMensalParaFerias.
                        Exists(Function(r) r = v.Verba) AndAlso Not verbasFuncionario.Exists(Function(d) d.TipoCalculo = TipoCalculo.Ferias AndAlso d.Verba = v.Verba)).ToList()

                    ' Items are retyped in place, and their Chave is left unchanged.
                    verbasParaTransferir.ForEach(Sub(v)
                                                     v.TipoCalculo = TipoCalculo.Ferias
                                                     v.SequenciaHabilitacao = 1
                                                 End Sub)

                    ' The just-moved rows are now typed Ferias and survive. What is dropped are
                    ' monthly rows matching a vacation row on verba, sequence and competência.
                    verbasFuncionario.RemoveAll(Function(v) v.TipoCalculo = TipoCalculo.FolhaMensal AndAlso verbasFuncionario.
                        Exists(Function(d) d.TipoCalculo = TipoCalculo.Ferias AndAlso d.Verba = v.Verba AndAlso d.SequenciaHabilitacao = v.SequenciaHabilitacao AndAlso d.Competencia = v.Competencia))

                Else
                    ' When the vacation is paid in the payroll, the monthly entry wins and the
                    ' matching vacation rows are dropped.
                    verbasFuncionario.RemoveAll(Function(v) v.TipoCalculo = TipoCalculo.Ferias AndAlso verbasFuncionario.Exists(Function(d) d.TipoCalculo = TipoCalculo.FolhaMensal AndAlso d.Verba = v.Verba AndAlso d.SequenciaHabilitacao = v.SequenciaHabilitacao AndAlso d.Competencia = v.Competencia))
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Collapses several vacation habilitações into a single one, with sequence 1 at the current
    ''' competência.
    ''' </summary>
    Private Sub AgruparVerbasDeFerias(verbasFuncionario As List(Of VerbaFichaFinanceiraTemp), habilitacaoCalculos As List(Of HabilitacaoCalculo))
        If habilitacaoCalculos.Where(Function(h) h.TipoCalculo = TipoCalculo.Ferias).[Select](Function(h) h.SequenciaHabilitacao).ToList().Count() > 1 Then
            habilitacaoCalculos.RemoveAll(Function(h) h.TipoCalculo = TipoCalculo.Ferias)
            habilitacaoCalculos.Add(New HabilitacaoCalculo() With {
                .TipoCalculo = TipoCalculo.Ferias,
                .Competencia = _competencia,
                .SequenciaHabilitacao = 1
            })

            ' Groups vacation rows by ChaveVerbasFerias ("tipoVerba;verba") and sums them. For
            ' example, two rows keyed 2;500 with 100 and 50 become one row of 150. The new Chave
            ' uses yyyy/MM/dd, matching the SQL's style 111 format.
            Dim feriasAgrupadas = verbasFuncionario.Where(Function(v) v.TipoCalculo = TipoCalculo.Ferias).GroupBy(Function(v) v.ChaveVerbasFerias).
                [Select](Function(s) New VerbaFichaFinanceiraTemp With {
                .Chave = $"{_competencia:yyyy/MM/dd};{CInt(TipoCalculo.Ferias)};1",
                .ChaveVerbasFerias = $"{CInt(s.Key.Split(";"c)(0))};{CInt(s.Key.Split(";"c)(1))}",
                .Matricula = verbasFuncionario(0).Matricula,
                .Contrato = verbasFuncionario(0).Contrato,
                .TipoCalculo = TipoCalculo.Ferias,
                .CompetenciaPrestacaoContas = _competencia,
                .Competencia = _competencia,
                .Pagamento = _competencia,
                .Verba = CInt(s.Key.Split(";"c)(1)),
                .TipoVerba = CType(CInt(s.Key.Split(";"c)(0)), Enums.TipoVerba),
                .SequenciaHabilitacao = 1,
                .ValorMensal = s.Sum(Function(v) v.ValorMensal)
            }).ToList()

            verbasFuncionario.RemoveAll(Function(v) v.TipoCalculo = TipoCalculo.Ferias)
            verbasFuncionario.AddRange(feriasAgrupadas)
        Else
            ' With one or no vacation habilitação, the rows are kept and only their sequence is
            ' set to 1, aligning them with the transfer step.
            verbasFuncionario.Where(Function(v) v.TipoCalculo = TipoCalculo.Ferias).ToList().ForEach(Sub(v) v.SequenciaHabilitacao = 1)
        End If
    End Sub
    ''' <summary>
    ''' Drops rescission verbas that also appear in the 13th-salary calculation with the same verba,
    ''' sequence and competência.
    ''' </summary>
    Private Sub ExcluirVerbasDecimoTerceiroNaRecisao(verbasFuncionario As List(Of VerbaFichaFinanceiraTemp), habilitacaoCalculos As List(Of HabilitacaoCalculo))
        If habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.Rescisao) Then
            verbasFuncionario.RemoveAll(Function(v) v.TipoCalculo = TipoCalculo.Rescisao AndAlso verbasFuncionario.Exists(Function(d) d.TipoCalculo = TipoCalculo.DecimoTerceiroSalarioAnual AndAlso d.Verba = v.Verba AndAlso d.SequenciaHabilitacao = v.SequenciaHabilitacao AndAlso d.Competencia = v.Competencia))
        End If
    End Sub
    ''' <summary>
    ''' Adjusts the employee's verba mapped from origin 1110 by adding the value mapped from 1160
    ''' and subtracting the value mapped from 1208.
    ''' </summary>
    Private Sub RecaculaINSSNormalFerias(verbasFuncionario As List(Of VerbaFichaFinanceiraTemp), habilitacaoCalculos As List(Of HabilitacaoCalculo))
        If habilitacaoCalculos.Exists(Function(h) h.TipoCalculo = TipoCalculo.Ferias) Then
            Dim sqlScript As String = "
SELECT DISTINCT 
    VEV.cdVerbaOrigem AS VerbaOrigem,
    VEV.cdVerbaDestino AS Verba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE VEV.cdVerbaOrigem IN (1110, 1160, 1208)
  AND VEV.cdVerbaDestino IS NOT NULL 
"
            ' Each row links an origin verba to the destination code actually stored in the
            ' ledger.
            Dim verbaOrigens As List(Of VerbaOrigemINSS) = glbDatabaseEmpresaODBC.ConsultarSql(sqlScript).AsEnumerable(Of VerbaOrigemINSS)().ToList()

            If verbaOrigens.Count() > 0 Then
                Dim verbaInssNormal As VerbaFichaFinanceiraTemp = Nothing
                ' The search covers all of the employee's verbas regardless of TipoCalculo and
                ' takes the first match.
                verbaInssNormal = verbasFuncionario.Where(Function(v) v.Verba = verbaOrigens.Where(Function(i) i.VerbaOrigem = 1110).FirstOrDefault().Verba).FirstOrDefault

                If Not VB6Methods.IsNothing6(verbaInssNormal) Then
                    Dim valorVerba As Decimal = 0
                    Dim valorVerbaAdicional As Decimal = 0
                    Dim valorVerbaReducao As Decimal = 0

                    For Each verba In verbaOrigens
                        If verba.VerbaOrigem <> 1110 Then
                            Try
                                ' When the employee lacks the destination verba, FirstOrDefault
                                ' yields Nothing and the ValorMensal access throws. The Catch
                                ' turns that case into 0.
                                If Not Decimal.TryParse(verbasFuncionario.Where(Function(v) v.Verba = verba.Verba).FirstOrDefault.ValorMensal.ToString(), valorVerba) Then
                                    valorVerba = 0
                                End If
                            Catch
                                valorVerba = 0
                            End Try

                            ' If an origin maps to several destinations, the last one read
                            ' overwrites the earlier values.
                            If verba.VerbaOrigem = 1160 Then
                                valorVerbaAdicional = valorVerba
                            Else
                                valorVerbaReducao = valorVerba
                            End If
                        End If
                    Next

                    ' For example, a normal value of 300 plus 50 and minus 20 gives 330.
                    verbaInssNormal.ValorMensal = verbaInssNormal.ValorMensal + valorVerbaAdicional - valorVerbaReducao

                    ' A non-positive result removes the verba entirely rather than keeping a zero
                    ' or negative value.
                    If verbaInssNormal.ValorMensal <= 0 Then verbasFuncionario.Remove(verbaInssNormal)

                End If
            End If
        End If
    End Sub

End Class
