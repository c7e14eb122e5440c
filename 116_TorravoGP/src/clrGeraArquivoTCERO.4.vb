' Private helpers for this export controller read one contract's payroll figures and one person's
' dependents from the company database, and turn a few personal fields into output values. Three
' query helpers format their filters straight into SQL text, writing the competency date as
' yyyy-mm-dd. They then pass the text to funCreateRecordsetEx, which fills a snapshot DAORecordset
' through its last argument. The two payroll queries read the FichaFinanceira rows of one
' matricula, contract and competency for calculation type TipoCalculo.tpcFolha. Those two swallow
' exceptions and hand back Nothing, so callers must test for Nothing; the dependents query lets
' errors reach the caller.
Imports VBLibrary

Partial Public Class clrGeraArquivoTCERO : Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns the competency's financial rows whose verba is the fund's base verba, the employee
    ''' discount verba or the employer base verba, each labelled 'Base', 'Desconto' or 'Patronal'.
    ''' Rows are sorted by that label, so a caller reading in order meets the base first, then the
    ''' discount, then the employer value. Any row that passes the filter without matching one of
    ''' the three labels is tagged 'zNada' so that it sorts after all of them.
    ''' </summary>
    Private Function BuscaContribuicaoPrevidenciariaRPPS(matricula As Long, seqContrato As Short, competencia As Date, ByVal VinculoEmpregaticio As Short) As DAORecordset

        ' Presetting Nothing makes both the empty result and the exception path return Nothing,
        ' never an open recordset already at EOF.
        BuscaContribuicaoPrevidenciariaRPPS = Nothing

        Try
            'caso haja alguma base como FolhaCalculo e cdVerbaDescFolha com mais de uma no histórico de fundo previd
            'ou em um mesmo fundo na competência, isso não está otimizado para corrigir

            Dim rsTemp As DAORecordset = Nothing

            ' The WHERE clause compares cdVerba with columns of the fund type table, and a NULL
            ' comparison is never true. So a contract with no fund history yields no rows even
            ' though the joins are LEFT joins. The TOP 1 ... ORDER BY subquery takes the lowest
            ' destination verba mapped from the fund's discount verba for the given vinculo or for
            ' the generic code 0. For example, if vinculo 3 maps the discount verba to
            ' destinations 420 and 415, only 415 is accepted. Only rows with sqHabilitacao = 1 are
            ' read.
            Dim sql As String =
                String.Format("Select Case When FF.cdVerba = tfp.cdVerbaBaseFolha then 
                              'Base' 
                           else 
                              case when FF.cdVerba = ( SELECT cdVerbaDestino
                                  From vinculoempregaticioverba
                                  Where cdVinculoEmpregaticio in (2,0)
                                  AND cdverbaorigem = TFP.cdverbadescfolha) then 
                                    'Desconto' 
	                          else
	                            Case When FF.cdVerba = tfp.cdVerbaBaseEmpFolFer then
                                    'Patronal' 
	                            else
			                        'zNada'
			                    end
	                          end 
                           end as tipoVerba,
                        COALESCE(FF.vlMensal , 0) AS VALOR
                        from FichaFinanceira FF
                        LEFT JOIN historicofundoprevidencia HFP ON(HFP.cdMatricula = ff.cdmatricula
                                                                   AND hfp.sqcontrato = ff.sqcontrato)
                        LEFT JOIN tipofundoprevidencia TFP ON(tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia)
                         Where ff.cdMatricula = {0}
                         and FF.sqContrato  = {1}
                         and FF.dtCompetencia = '{2}'
                         and FF.tpcalculo = {3}
                         and FF.sqHabilitacao = 1
                         and (FF.cdVerba = tfp.cdVerbaBaseFolha
                                or ff.cdverba = cdVerbaBaseEmpFolFer
                                OR FF.cdVerba = ( SELECT TOP 1 cdVerbaDestino
                                                    From vinculoempregaticioverba
                                                    Where cdVinculoEmpregaticio in ( {4}, 0)
                                                    AND cdverbaorigem = TFP.cdverbadescfolha 
                                                    ORDER BY CDVERBADESTINO
                                                 )
                             )
                     ORDER BY tipoVerba",
                            matricula,
                            seqContrato,
                            VB6Methods.Format6(competencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                            Val(TipoCalculo.tpcFolha),
                            VinculoEmpregaticio
                )

            ' rsTemp is filled here by reference. If it stays Nothing, the EOF test below raises,
            ' and the Catch leaves the preset Nothing as the result.
            modRotinasComExcessao.funCreateRecordsetEx(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapShot, 2, rsTemp)

            ' Only a recordset holding at least one row is returned.
            If Not rsTemp.EOF Then
                BuscaContribuicaoPrevidenciariaRPPS = rsTemp
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Lists name, CPF and a year count for the dependents of cdPessoa whose dependency grade maps
    ''' to the eSocial codes in the IN list. No age limit is applied here, so any age cut must be
    ''' made on the returned idade column. DATEDIFF(year, ...) counts calendar-year boundaries
    ''' crossed rather than completed years. Someone born in December and measured in January
    ''' twenty-one years later gets 21, although only 20 years are complete. The query has no Try,
    ''' so database errors propagate to the caller.
    ''' </summary>
    Private Function BuscaFilhoseSocial(cdPessoa As Long, FimCompetencia As Date) As DAORecordset
        Dim sql As String
        'a String Format " idade <= 21" funciona atualmente, 
        'sem levar em consideração dtIniVigencia e dtFimVigencia
        'Porém levando em consideração uma possível demissao da pessoa a int(datediff Year) não funciona
        sql = String.Format("Select PesDep.nmPessoa, PesDep.nrCPF, datediff(year,pesdep.dtnascimento, '{0}') as idade 
                     From DEPENDENTE , PESSOA PESDEP  
                     Where PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE    
                     And DEPENDENTE.CdPessoa = {1}
                     And DEPENDENTE.CDGRAUDEPENDENCIA IN ( SELECT CDGRAUDEPENDENCIA FROM GRAUDEPENDENCIA WHERE cdGrauDependencia_eSocial IN (72004,72003)) ", VB6Methods.Format6(FimCompetencia.ToShortDateString, "YYYY-mm-dd", 0, 0), cdPessoa)

        ' The function's own return variable is the output argument, so the recordset comes back
        ' as filled, even when it is empty. Unlike the other queries, an empty result is not
        ' turned into Nothing.
        modRotinasComExcessao.funCreateRecordsetEx(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapShot, 2, BuscaFilhoseSocial)
    End Function

    ''' <summary>
    ''' Produces the parent name for output: a fixed placeholder when the name is blank, otherwise
    ''' the name cut to at most 255 characters.
    ''' </summary>
    Private Function FormataPaiMae(Nome As String, Pai As Boolean) As String
        Try
            ' Trim is used only for the blank test. A non-blank name keeps its leading and
            ' trailing spaces before the 255-character cut, so surrounding spaces count toward
            ' that limit.
            If Nome.Trim = "" Then
                ' Pai selects the masculine placeholder for the father and the feminine one for
                ' the mother.
                If Pai Then
                    FormataPaiMae = "Desconhecido"
                Else
                    FormataPaiMae = "Desconhecida"
                End If
            Else
                FormataPaiMae = VB6Methods.Left6(Nome, 255)
            End If
        Catch ex As Exception
            ' A Nothing name makes Nome.Trim throw and ends here, so a missing name yields an
            ' empty string, not the placeholder.
            FormataPaiMae = ""
        End Try
    End Function
    ''' <summary>
    ''' Maps a sex code to a number: exactly "M" gives 1, and every other value gives 2. That
    ''' includes "F", a blank string and Nothing, which Visual Basic compares as an empty string.
    ''' </summary>
    Private Function FormataSexoPessoalAtivos(TipoSexo As String) As Integer
        Try
            Select Case TipoSexo
                Case "M"
                    FormataSexoPessoalAtivos = 1
                Case Else
                    FormataSexoPessoalAtivos = 2
            End Select
        Catch ex As Exception
            FormataSexoPessoalAtivos = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per total category (tiposomatorio, Valor), ordered by the category's numeric
    ''' value; on any exception it returns Nothing. The 35 format arguments fill the placeholders
    ''' block by block. Each of the first five blocks takes six: category, matricula, contract,
    ''' calculation type, date, then the category again for the filter. The overtime block takes
    ''' five, with no category filter. A block added or reordered must keep this sequence, or values
    ''' will land in the wrong placeholders.
    ''' </summary>
    Private Function PessoalAtivoSomatorioVerbasDePara(parcdMatricula As Long, parsqContrato As Short, parCompetencia As Date) As DAORecordset

        Try

            Dim rsTemp As DAORecordset = Nothing

            ' In the first five blocks, each verba's value comes from the column named by its
            ' CampoFichaFinanceira: VM uses vlMensal, VB uses vlBaseCalculo, VI uses vlIntegral,
            ' and anything else uses vlAuxiliar. For example, a verba mapped VM with vlMensal 100
            ' plus one mapped VB with vlBaseCalculo 50 make 150 for that category. A SUM with no
            ' GROUP BY returns one row even when nothing matches, and COALESCE turns it into 0. So
            ' a successful query returns a row for every category. A verba listed twice under the
            ' same category is joined twice and counted twice. The overtime block sums vlMensal
            ' only for verbas present in both the overtime and the frequency tables.
            modRotinasComExcessao.funCreateRecordsetEx(
                String.Format(
                  "Select tipoSomatorio, Valor FROM (
                                    Select  {0} AS tiposomatorio, 
                                    coalesce( Sum( 
                                    Case when PELDEVEX.CampoFichaFinanceira = 'VM' then
	                                    FF.vlMensal
                                    else
	                                    Case when PELDEVEX.CampoFichaFinanceira = 'VB' then
		                                    FF.vlBaseCalculo
	                                    else
		                                    Case when PELDEVEX.CampoFichaFinanceira = 'VI' then
			                                    FF.vlIntegral
		                                    else
				                                    FF.vlAuxiliar
		                                    end
	                                    end
                                    end 
                                    ),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    where ff.cdMatricula = {1}
                                    and ff.sqContrato = {2}
                                    and ff.tpCalculo = {3}
                                    and dtCompetencia = '{4}'
                                    and PELDEVEX.TipoSomatorio = {5} 
                                    UNION
                                    select {6} AS tiposomatorio, 
                                    coalesce( Sum( 
                                    Case when PELDEVEX.CampoFichaFinanceira = 'VM' then
	                                    FF.vlMensal
                                    else
	                                    Case when PELDEVEX.CampoFichaFinanceira = 'VB' then
		                                    FF.vlBaseCalculo
	                                    else
		                                    Case when PELDEVEX.CampoFichaFinanceira = 'VI' then
			                                    FF.vlIntegral
		                                    else
				                                    FF.vlAuxiliar
		                                    end
	                                    end
                                    end 
                                    ),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    where ff.cdMatricula = {7}
                                    and ff.sqContrato = {8}
                                    and ff.tpCalculo = {9}
                                    and dtCompetencia = '{10}'
                                    and PELDEVEX.TipoSomatorio = {11}
                                    UNION 
                                    select {12} AS tiposomatorio, 
                                    coalesce( Sum( 
                                    Case when PELDEVEX.CampoFichaFinanceira = 'VM' then
	                                    FF.vlMensal
                                    else
	                                    Case when PELDEVEX.CampoFichaFinanceira = 'VB' then
		                                    FF.vlBaseCalculo
	                                    else
		                                    Case when PELDEVEX.CampoFichaFinanceira = 'VI' then
			                                    FF.vlIntegral
		                                    else
				                                    FF.vlAuxiliar
		                                    end
	                                    end
                                    end 
                                    ),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    where ff.cdMatricula = {13}
                                    and ff.sqContrato = {14}
                                    and ff.tpCalculo = {15}
                                    and dtCompetencia = '{16}'
                                    and PELDEVEX.TipoSomatorio =  {17}
                                    UNION
                                    select {18} AS tiposomatorio, 
                                    coalesce( Sum( 
                                    Case when PELDEVEX.CampoFichaFinanceira = 'VM' then
	                                    FF.vlMensal
                                    else
	                                    Case when PELDEVEX.CampoFichaFinanceira = 'VB' then
		                                    FF.vlBaseCalculo
	                                    else
		                                    Case when PELDEVEX.CampoFichaFinanceira = 'VI' then
			                                    FF.vlIntegral
		                                    else
				                                    FF.vlAuxiliar
		                                    end
	                                    end
                                    end 
                                    ),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    where ff.cdMatricula = {19}
                                    and ff.sqContrato = {20}
                                    and ff.tpCalculo = {21}
                                    and dtCompetencia = '{22}'
                                    and PELDEVEX.TipoSomatorio = {23} 
                                    UNION
                                    select {24} AS tiposomatorio, 
                                    coalesce( Sum( 
                                    Case when PELDEVEX.CampoFichaFinanceira = 'VM' then
	                                    FF.vlMensal
                                    else
	                                    Case when PELDEVEX.CampoFichaFinanceira = 'VB' then
		                                    FF.vlBaseCalculo
	                                    else
		                                    Case when PELDEVEX.CampoFichaFinanceira = 'VI' then
			                                    FF.vlIntegral
		                                    else
				                                    FF.vlAuxiliar
		                                    end
	                                    end
                                    end 
                                    ),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    where ff.cdMatricula = {25}
                                    and ff.sqContrato = {26}
                                    and ff.tpCalculo = {27}
                                    and dtCompetencia = '{28}'
                                    and PELDEVEX.TipoSomatorio = {29}
                                                                        
                                    UNION
                                    select {30}  AS tiposomatorio, 
                                    coalesce( Sum( FF.vlMensal),0) as Valor 
                                    from fichafinanceira  FF
                                    inner join  PELDEVEXVerbasHoraExtra PELDEVEX on (ff.cdVerba = peldevex.cdverba)
                                    inner join  PELDEVEXFrequenciaCarga PELDEVEX1 on (ff.cdVerba = peldevex1.cdverba)
                                    where ff.cdMatricula = {31}
                                    and ff.sqContrato = {32}
                                    and ff.tpCalculo = {33}
                                    and dtCompetencia = '{34}'
                                    ) teste
                                order by tiposomatorio ",
                                 Val(enuTipoSomatorio.PisoSalarial),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                                 Val(enuTipoSomatorio.PisoSalarial),
                                 Val(enuTipoSomatorio.Gratificacoes),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                                 Val(enuTipoSomatorio.Gratificacoes),
                                 Val(enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                                 Val(enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado),
                                 Val(enuTipoSomatorio.Auxilios_Indenizacoes),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                                 Val(enuTipoSomatorio.Auxilios_Indenizacoes),
                                 Val(enuTipoSomatorio.Outras_Verbas),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0),
                                 Val(enuTipoSomatorio.Outras_Verbas),
                                 Val(enuTipoSomatorio.HorasExtras_Plantoes),
                                 parcdMatricula,
                                 parsqContrato,
                                 Val(TipoCalculo.tpcFolha),
                                 VB6Methods.Format6(parCompetencia.ToShortDateString, "yyyy-mm-dd", 0, 0)
                                    ),
                                 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapShot, 2, rsTemp)
            ' This line runs only when funCreateRecordsetEx returns normally. An exception skips
            ' it, and the function ends with its default value, Nothing.
            Return rsTemp

        Catch ex As Exception

        End Try

    End Function

End Class
