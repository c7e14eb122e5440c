' Builds the column list of one SELECT branch for a payroll extract and returns it as SQL text for
' the caller to complete with its FROM and join clauses. The text refers to the aliases
' Funcionario, P, ff and TC, plus V for record types 109 and 199, so the caller's query must
' define them. Person and contract columns come straight from those tables. Columns this branch
' does not fill are emitted as fixed blanks or zeros, so every branch keeps the same column order.
' Thirteen correlated subqueries total discount amounts by type code from the work database's
' ficha table, and one lookup in the Pais table decides how foreign documents are recognised.
Imports GP.Comum
Imports VBLibrary.AppException
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GP.Dominio
Imports Gp.DAO
Imports VBLibrary.ADODB

Partial Friend Class clsSicom2017
    Implements ISicomGera


    ''' <summary>
    ''' Returns only the text from Select up to the last column, with no FROM. ParTpCalculo chooses
    ''' the payment-type letter and the tpCalculo value. parTipoRegistro decides whether slot 09 or
    ''' slot 99 carries the row's own verba detail. parLOCTABELAFICHA names the ficha table read by
    ''' the discount subqueries, and dadosSelecaoFuncionario.dtAte is the cut-off date for
    ''' retirement.
    ''' </summary>
    Private Function RetornaSQLCampos_Union(ByVal ParTpCalculo As Short, ByVal parKEmp As Short, ByVal parTipoRegistro As Short, ByVal parLOCTABELAFICHA As String, ByVal dadosSelecaoFuncionario As Seleciona) As String
        Dim dsql1 As String = ""
        ' Starts as 0 from Nothing, but every path below assigns 105 or 1 before kPais is used.
        Dim kPais As Short = Nothing
        ' Company and record type are written as literal constants, so every row of this branch
        ' carries them; for example, parKEmp 12 and parTipoRegistro 109 give "Select 12 as
        ' cdEmpresa, 109 as tipoRegistro".
        dsql1 = " Select " + CStr(parKEmp) + " as cdEmpresa, " + CStr(parTipoRegistro) + " as tipoRegistro, "
        ' The two CASE expressions below share one rule and must change together. Situação 3
        ' yields 'P' with dtAdmissao as the date. Otherwise, an employee with InAposentado 'S' and
        ' DtAposentadoria on or before dtAte yields 'I' with that date. Anything else yields 'A'
        ' and a NULL date, so a retirement after dtAte still counts as active. dtAte is formatted
        ' month-first inside # delimiters.
        dsql1 = dsql1 +
                " Funcionario.cdMatricula , Funcionario.sqcontrato," +
                " Funcionario.dtRescisao as datExclusão, " +
                " Funcionario.dtAdmissao as datEfetExercicio," +
                " Funcionario.CdDesligamento," +
                " CASE WHEN Funcionario.inSituacaoFuncional = 3 THEN Funcionario.dtAdmissao " +
                " ELSE CASE WHEN Funcionario.InAposentado = 'S' " +
                " AND Funcionario.DtAposentadoria <= #" + VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy") + "#" +
                " THEN Funcionario.DtAposentadoria" +
                "      ELSE NULL END" +
                " END    AS datConcessaoAposentadoriaPensao," +
                " Funcionario.cdCI," +
                " Funcionario.inContribuiINSS," +
                " Funcionario.dtFimContrato," +
                " Funcionario.dtCalcRescisao," +
                " CASE WHEN Funcionario.inSituacaoFuncional = 3 " +
                " THEN 'P' " +
                " ELSE CASE WHEN Funcionario.InAposentado = 'S' " +
                " AND Funcionario.DtAposentadoria <= #" + VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy") + "#" +
                " THEN 'I'" +
                " ELSE 'A' END " +
                " END AS indSituacaoServidorPensionista, " +
                " Funcionario.cdFuncaoCargo," +
                " Funcionario.indAdmissao," +
                " Funcionario.nrProcessoJudicialAdmissao," +
                " P.TpSexo as indSexo,"

        dsql1 += " Funcionario.cdCargo AS cdCargo,"
        ' Each of these columns is a single space between double quotes, a fixed placeholder that
        ' holds the column position without reading any table.
        dsql1 += """" + Space(1) + """" + " AS dscCargo,"
        dsql1 += """" + Space(1) + """" + " AS CD_SIGLA_TCMG,"
        dsql1 += """" + Space(1) + """" + " AS TP_REQ_TCMG,"
        dsql1 += """" + Space(1) + """" + " AS DS_SIGLA_TCMG,"
        dsql1 += """" + Space(1) + """" + " as dscLotacao,"
        ' Builds a reduced person code by concatenation: the company formatted to four digits,
        ' then COMPLETA applied to matricula and contract with the masks shown, then the
        ' calculation type formatted to two digits. For company 12 and type 3, the code starts
        ' with "0012" and ends with "03".
        dsql1 += """" + VB6Methods.Format6(parKEmp, "0000") + """" + " + " + "COMPLETA(Funcionario.cdMatricula, " + "'0000000'" + ")" +
                 " + " + "COMPLETA(Funcionario.sqContrato, " + "'00'" + ") + " + """" + VB6Methods.Format6(ParTpCalculo, "00") + """ as codReduzidoPessoa,"
        dsql1 += " P.dtNascimento as dataNascimento,"

        dsql1 += " P.NrCpf as numCPF,"

        Dim rsT As DAORecordset = Nothing
        ' Chooses the home country code used by the document test below. The code is 105 when
        ' modSULIB.supLeLicencaModulos(7, False) is True and a Pais row with code 105 exists;
        ' otherwise it is 1.
        If modSULIB.supLeLicencaModulos(7, False) Then
            supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, modComum.glbDatabaseEmpresaODBC, rsT)

            If Not rsT.EOF Then
                kPais = 105
            Else
                ' por default o meu pais eh o primeiro propagando do BD
                kPais = 1
            End If
            ' Only the recordset opened in this branch is closed; the Else path never opens one.
            rsT.Close()
        Else
            kPais = 1
        End If

        ' A person counts as foreign when nrIdentidadeEstrangeiro is non-empty and the birth
        ' country passes the test built here: with kPais 105, any positive code other than 105;
        ' with kPais 1, any code above 1. Foreign people get their foreign ID as the document and
        ' everyone else gets the CPF as text, both as VARCHAR(20).
        dsql1 += " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "
        If kPais = 105 Then
            dsql1 += " <> " & CStr(kPais) & " AND P.CDPAISNASCIMENTO > 0 "
        Else
            dsql1 += " >  " + CStr(kPais)
        End If

        dsql1 += " THEN P.nrIdentidadeEstrangeiro "
        dsql1 += "ELSE CAST ( P.NrCpf AS VARCHAR(20)) "
        dsql1 += "END AS VARCHAR(20)) as nroDocumento,"

        ' Repeats the nroDocumento condition word for word, so tipoDocumento is 3 exactly when the
        ' foreign ID was chosen and 1 when the CPF was; edit both together.
        dsql1 += " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
        If kPais = 105 Then
            dsql1 += " <> " + CStr(kPais) & " AND P.CDPAISNASCIMENTO > 0 "
        Else
            dsql1 += " >  " + CStr(kPais)
        End If

        dsql1 += " THEN 3 ELSE 1 END AS tipoDocumento,"


        dsql1 += " P.nmPessoa as nome,"


        ' Writes the payment-type letter, then a bare number equal to ParTpCalculo that becomes
        ' the tpCalculo column once " as tpCalculo," is appended after this block. For example, 5
        ' gives 'D' and 5, 9 gives 'M' and 9, while 1, 3 and 10 give 'E'. Values 2 and 4 append
        ' nothing.
        Select Case ParTpCalculo
            Case Is = 1 ' GERA REMUNERAÇÇÃO DE MENSALISTA
                dsql1 += " 'E' as indTipoPagamento ,"
                dsql1 += " 1 "
            Case Is = 3 'FERIAS
                dsql1 += " 'E' as indTipoPagamento ,"
                dsql1 += " 3 "
            Case Is = 5 ' RESCISÃO  
                dsql1 += " 'D' as indTipoPagamento ,"
                dsql1 += " 5 "
            Case Is = 9 ' 13o. Salario
                dsql1 += " 'M' as indTipoPagamento ,"
                dsql1 += " 9 "
            Case Is = 10 ' Licença premio 
                dsql1 += " 'E' as indTipoPagamento ,"
                dsql1 += " 10 "
            Case Is = 2
            Case Is = 4
                ' nao gera nada
        End Select


        dsql1 += " as tpCalculo,"

        ' Value columns this branch does not compute are zero, keeping their positions aligned
        ' with the other branches.
        dsql1 += " 0 as vlrCargaHorariaSemanal,"
        dsql1 += " 0 as vlrRemuneracaoBruta,"
        dsql1 += " 0 as vlrDeducoes,"
        dsql1 += " 0 as vlrAbateTeto,"
        dsql1 += " 0 as vlrRemuneracaoLiquida,"
        dsql1 += " 0 as vlRem_01,"
        dsql1 += " 0 as vlRem_02,"
        dsql1 += " 0 as vlRem_03,"
        dsql1 += " 0 as vlRem_04,"
        dsql1 += " 0 as vlRem_05,"
        dsql1 += " 0 as vlRem_06,"
        dsql1 += " 0 as vlRem_07,"
        dsql1 += " 0 as vlRem_08,"
        dsql1 += " 0 as vlRem_09,"
        ' Only record type 109 fills slot 09 from the current row, using the verba description and
        ' code from V and the monthly value from ff; every other type writes a blank and zeros
        ' here.
        If Val(parTipoRegistro) = 109 Then

            dsql1 += " V.dsVerba as Desc_Rem_09, "
            dsql1 += " ff.vlMensal as vlrRemuneracaoDetalhada_09, "
            dsql1 += " V.cdVerba as cdVerba_Outros_09, "
        Else
            dsql1 += """" + Space(1) + """" + " as Desc_Rem_09, "
            dsql1 += " 0 as vlrRemuneracaoDetalhada_09, "
            dsql1 += " 0 as cdVerba_Outros_09,"
        End If


        dsql1 += " 0 as vlRem_10,"
        dsql1 += " 0 as vlRem_11,"
        dsql1 += " 0 as vlRem_12,"
        dsql1 += " 0 as vlRem_13,"
        dsql1 += " 0 as vlRem_14,"
        dsql1 += " 0 as vlRem_15,"
        dsql1 += " 0 as vlRem_16,"
        dsql1 += " 0 as vlRem_17,"
        dsql1 += " 0 as vlRem_18,"
        dsql1 += " 0 as vlRem_99,"
        ' Same switch for slot 99, which is taken only by record type 199.
        If Val(parTipoRegistro) = 199 Then

            dsql1 += " V.dsVerba as Desc_Rem_99, "
            dsql1 += " ff.vlMensal as vlrRemuneracaoDetalhada_99, "
            dsql1 += " V.cdVerba as cdVerba_Outros_99, "
        Else
            dsql1 += """" + Space(1) + """" + " as Desc_Rem_99, "
            dsql1 += " 0 as vlrRemuneracaoDetalhada_99, "
            dsql1 += " 0 as cdVerba_Outros_99,"
        End If


        ' Each vlDesc column is a correlated subquery summing VLMENSAL over ff2 rows. It counts
        ' rows whose verba is mapped in TCMG_VERBA_DESCONTO for competência TC.ID with the given
        ' discount type, and that share the outer ff row's tpcalculo, matricula and contract. Rows
        ' marked INRETIFICACAO 'C' count as zero, so 100.00 plus a 'C' row of 40.00 gives 100.00.
        ' The sum is cast to DECIMAL(18,2), and coalesce turns the NULL of an empty set into 0.
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += ",0) as vlDesc_50"

        ' The ficha table is qualified with NomeDatabaseGPWork and the DBO schema, so
        ' parLOCTABELAFICHA must name a table in that database.
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        ' Because ff.sqHabilitacao is tested inside the subquery, an outer row with sqHabilitacao
        ' of zero or less matches nothing and gets 0 for every discount column.
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 50 "
        dsql1 += ") as vlDesc_50,"

        ' Type 51 is built exactly like type 50. The thirteen blocks differ only in the type code
        ' and alias, so any change to the filter must be copied into each one.
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += " ,0) as vlDesc_51 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 51 "
        dsql1 += ") as vlDesc_51,"

        dsql1 += " ( Select coalesce("
        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += " ,0) as vlDesc_52 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 52 "
        dsql1 += ") as vlDesc_52,"

        dsql1 += " ( Select coalesce("
        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += " ,0) as vlDesc_53 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 53 "
        dsql1 += ") as vlDesc_53,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += ",0) as vlDesc_54 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"

        dsql1 += " and T.CD_TIPODESCONTOTCE = 54 "
        dsql1 += ") as vlDesc_54,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "      ,0) as vlDesc_55 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 55 "
        dsql1 += ") as vlDesc_55,"
        ' Codes jump from 55 to 59, and later from 66 to 76 and 99; only the listed codes get a
        ' column, and amounts of any other discount type are left out.
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "    ,0) as vlDesc_59 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 59 "

        dsql1 += ") as vlDesc_59,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += ",0) as vlDesc_63 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 63 "

        dsql1 += ") as vlDesc_63,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "  ,0) as vlDesc_64 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 64 "

        dsql1 += ") as vlDesc_64,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "   ,0) as vlDesc_65 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 65 "

        dsql1 += ") as vlDesc_65,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "   ,0) as vlDesc_66 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"

        dsql1 += " and T.CD_TIPODESCONTOTCE = 66 "
        dsql1 += ") as vlDesc_66,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += " ,0) as vlDesc_76 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 76 "

        dsql1 += ") as vlDesc_76,"
        dsql1 += " ( Select coalesce("

        dsql1 += "    CAST ( "
        dsql1 += "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        dsql1 += "   AS  DECIMAL(18,2) ) "
        dsql1 += "  ,0) as vlDesc_99 "
        dsql1 += " from " + NomeDatabaseGPWork + ".DBO." + parLOCTABELAFICHA + " ff2"
        dsql1 += " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        dsql1 += " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        dsql1 += " and ff2.tpcalculo = ff.tpcalculo"
        dsql1 += " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        dsql1 += " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        dsql1 += " and T.CD_TIPODESCONTOTCE = 99 "
        ' The final column has no trailing comma, so the returned text ends the select list and
        ' whatever the caller appends next must begin with FROM.
        dsql1 += ") as vlDesc_99"


        Return dsql1


    End Function
End Class
