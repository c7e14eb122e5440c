' Turns liquidated personnel spending into monthly rows of the RelLRFDespesaPessoal report table,
' and sorts expense-nature codes into numbered personnel-spending groups. The caller first sets
' Ano, Poder and UnidadeGestora. CarregarDadosMemoria then sums spending for that year into the
' shared cDados container, and GravarValoresBanco writes one row per grouped cDados row and
' empties the container. cCamposValor holds a field/operator list that ValorFormula folds over the
' current cDados row. ObterNaturezaDespesa_GastosPessoal and funVerificaTipoContaPessoal work only
' on nature-code strings and glbExercicio, not on cDados. Each group checker matches fixed
' prefixes of dotted codes, and the matching rules change by exercise year.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class objGastosPessoal

    ''' <summary>
    ''' Shared result set: filled by CarregarDadosMemoria, read row by row by GravarValoresBanco and
    ''' ValorFormula, and emptied after a write in which every row was inserted.
    ''' </summary>
    Dim cDados As New clsContainer
    Dim locAno As Short
    ''' <summary>
    ''' Unit filter for CarregarDadosMemoria. The constructor sets 9999, which adds no unit
    ''' condition to the query, so all units are summed.
    ''' </summary>
    Dim locUG As Short
    Dim locPoder As enumPoder
        
''' <summary>
''' Ordered list of (Campo, Operador) pairs. Its two columns are created in Class_Initialize_VB6, so
''' the constructor must run before any insert.
''' </summary>
Private cCamposValor As New clsContainer
''' <summary>
''' Appends one term to the formula. A field added twice is counted twice by ValorFormula, and the
''' operator is stored as its integer value.
''' </summary>
Sub IncluirCampoFormula(parNomeCampo As String, _
                        parTipoOperacao As enumTipoOperacao)
    
    Call cCamposValor.Insert()
    cCamposValor.FieldByName("Campo").AsString = parNomeCampo
    cCamposValor.FieldByName("Operador").AsInteger = parTipoOperacao

End Sub

Public Property Ano() As Short
    Get
        Return locAno
    End Get
    Set(parAno As Short)
        locAno = parAno
    End Set
End Property

Public Property Poder() As enumPoder
    Get
        Return locPoder
    End Get
    Set(parPoder As enumPoder)
        locPoder = parPoder
    End Set
End Property

''' <summary>
''' Any value other than 9999 restricts the load to that one unit, matched on the temporary table's
''' unit code.
''' </summary>
Public Property UnidadeGestora() As Short
    Get
        Return locUG
    End Get
    Set(parUG As Short)
        locUG = parUG
    End Set
End Property

''' <summary>
''' Builds one aggregate query and loads its result into cDados, replacing nothing else. The rows
''' are liquidated totals per account, month, nature of spending and power for locAno. Set Ano,
''' Poder and UnidadeGestora first, because the query reads the fields at call time.
''' </summary>
Sub CarregarDadosMemoria()
    
    Dim locSQL As String
    Dim strTemp As String
    
    locSQL = "SELECT cdConta, dtMesMovimento as nrMes, dtAno as nrAno, SaldoDespesa.cdDespesa, "
    
    ' The temporary table is built for locAno before its name is spliced into the FROM and join
    ' clauses. Its cdDespesa and cdUnidadeGestora restrict SaldoDespesa to the spending lines it
    ' contains.
    strTemp = funCriaTemporariaDespesaPessoal("TMP", locAno)
    
    locSQL = locSQL & " idPoder, dtMesMovimento, SUM(vlLiquidado) AS vlMes "
    locSQL = locSQL & "  FROM " & strTemp & ", SaldoDespesa, RelLRFDespesaPessoal, UnidadeGestora "
    locSQL = locSQL & " WHERE " & strTemp & ".cdDespesa = SaldoDespesa.cdDespesa"
    locSQL = locSQL & "   AND " & strTemp & ".cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
    locSQL = locSQL & "   AND UnidadeGestora.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
    locSQL = locSQL & "   AND RelLRFDespesaPessoal.cdReduzido = SaldoDespesa.cdDespesa"
    ' Month 0 is left out, so only real movement months 1 and up are summed.
    locSQL = locSQL & "   AND dtMesMovimento > 0"
             
    ' Legislative keeps rows whose idTipoInstituicao equals 2, executive keeps those not equal to
    ' 2, and indirect administration keeps those not equal to 1. Any other Poder value adds no
    ' institution filter.
    Select Case Me.Poder
        Case enumPoder.enuPoderLegislativo 'Camara
            locSQL = locSQL & " AND idTipoInstituicao = " & 2
        Case enumPoder.enuPoderExecutivo 'Prefeitura
            locSQL = locSQL & " AND idTipoInstituicao <> " & 2
        Case enumPoder.enuPoderAdmIndireta 'SAAE
            locSQL = locSQL & " AND idTipoInstituicao <> " & 1
    End Select
             
    ' The RelLRFDespesaPessoal rows used for the join are those with idTipo 0 and dtMes 0, which
    ' is separate from the idTipo 2 monthly rows that GravarValoresBanco inserts.
    locSQL = locSQL & " AND idTipo = 0 AND dtAno = " & locAno & " AND dtMes = 0"
             
    ' 9999 means all units. For example, UnidadeGestora = 3 appends a condition on the temporary
    ' table's unit equal to 3.
    If (locUG <> 9999) Then
        locSQL = locSQL & " AND " & strTemp & ".cdUnidadeGestora = " & locUG
    End If
        
    locSQL = locSQL & " GROUP BY cdConta, idTipo, dtMesMovimento, dtAno, idPoder, SaldoDespesa.cdDespesa"
    ' Groups whose liquidated total is exactly zero are dropped, so no report row is written for
    ' them later.
    locSQL = locSQL & " HAVING SUM(vlLiquidado) <> 0"
             
    ' The result fills cDados, including the vlMes sum and the dtMesMovimento column that the
    ' write step reads.
    CarregaSQL_Mvto(locSQL, cDados, False)
             
End Sub

''' <summary>
''' Clears every formula term, so ValorFormula returns 0 until new terms are added.
''' </summary>
Sub ExcluirCamposFormula()
    Call cCamposValor.DeleteAll()
End Sub

''' <summary>
''' Inserts one RelLRFDespesaPessoal row per grouped cDados row and then empties cDados. Call
''' CarregarDadosMemoria first: with an empty container, the loop does nothing beyond the optional
''' delete.
''' </summary>
Sub GravarValoresBanco(Optional parExcluirRegistrosAnteriores As Boolean = True)

    Dim objDadosRelatorio As New clsContainerDB

    Call objDadosRelatorio.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.bdMvto, TipoParametro.Conta)
    objDadosRelatorio.Servico = enumContainerDBServico.enuInsert

    ' The delete runs before any insert and uses the Ano property with fixed type and account
    ' constants. Pass False to add rows alongside whatever is already stored.
    If (parExcluirRegistrosAnteriores) Then
        Call subExcluirGastosPessoal(0, Ano, ConstantesRGFAnexo01.EnumTipoDespesaComPessoal.enuRGFDespesaPessoal, ConstantesRGFAnexo01.EnumContaGastosComPessoal.enuRGFAnexoContaDefault)
    End If

    'Agrupa os valores da UG por entidade
    Call cDados.GroupBy("cdDespesa,dtMesMovimento,cdConta", False)

    ' The cursor is reset so that the whole grouped set is written, even if an earlier reader left
    ' it elsewhere.
    Call cDados.MoveFirst()

    Do While cDados.EOF = False

        Call objDadosRelatorio.Clear()

        ' Power and year come from the object, while account, month, value and nature code come
        ' from the current cDados row. Entity, level, committed value and personnel type are fixed
        ' at 0, and idTipo at 2.
        objDadosRelatorio("idPoder").AsInteger = locPoder
        objDadosRelatorio("cdEntidade").AsInteger = 0
        objDadosRelatorio("idTipo").AsInteger = 2
        objDadosRelatorio("cdConta").AsInteger = cDados.FieldByName("cdConta").AsInteger
        objDadosRelatorio("dtAno").AsInteger = locAno
        objDadosRelatorio("dtMes").AsInteger = cDados.FieldByName("dtMesMovimento").AsInteger
        objDadosRelatorio("vlMes").AsCurrency = cDados.FieldByName("vlMes").AsCurrency
        objDadosRelatorio("cdNivel").AsInteger = 0
        objDadosRelatorio("vlEmpenhado").AsCurrency = 0
        objDadosRelatorio("idTipoPessoal").AsInteger = 0
        objDadosRelatorio("cdReduzido").AsInteger = cDados.FieldByName("cdDespesa").AsInteger
        
        ' When an insert fails, control jumps past DeleteAll. Rows already inserted stay in the
        ' table, and cDados keeps its data with the cursor on the failed row.
        If Not objDadosRelatorio.Executar() Then
            GoTo TrataErro
        End If
                    
        Call cDados.MoveNext()
            
    Loop
    
    ' Reached only after every row was inserted. Emptying cDados makes a second call write nothing
    ' until the data is reloaded.
    Call cDados.DeleteAll()
        
TrataErro:
    
End Sub

''' <summary>
''' Combines fields of the current cDados row following the cCamposValor list in insertion order,
''' starting from 0. For example, the terms vlA added and vlB subtracted, on a row with vlA 100 and
''' vlB 30, give 70.
''' </summary>
Private Function ValorFormula() As Decimal

    Dim locValor As Decimal
    Dim locValorAux As Decimal
    Dim locCampo As String
    Dim locTipoOperador As enumTipoOperacao
        
    locValor = 0
    locCampo = ""
        
    Call cCamposValor.MoveFirst()
                       
    Do While Not cCamposValor.EOF
        
        locCampo = cCamposValor.FieldByName("Campo").AsString
        locTipoOperador = CType(cCamposValor.FieldByName("Operador").AsInteger, enumTipoOperacao)
    
        'Verificar campo duplicado
            
        locValorAux = cDados.FieldByName(locCampo).AsCurrency
            
        ' Only add and subtract change the running value. A term with any other operator is read
        ' but ignored.
        Select Case locTipoOperador
            Case enumTipoOperacao.enuSomar
                locValor = locValor + locValorAux
            Case enumTipoOperacao.enuSubtrair
                locValor = locValor - locValorAux
        End Select
                                
        Call cCamposValor.MoveNext()
        
    Loop
    
    ValorFormula = locValor

End Function

''' <summary>
''' Creates the Campo and Operador columns that IncluirCampoFormula relies on. It defaults the unit
''' to 9999 (all units) and Ano to the year of glbDtMovimento.
''' </summary>
Private Sub Class_Initialize_VB6()
    
    Call cCamposValor.AddField("Campo", enuContainerDataType.CTDTypeString)
    Call cCamposValor.AddField("Operador", enuContainerDataType.CTDTypeInteger)
    
    UnidadeGestora = 9999
    Ano = CShort(Year(VariaveisGlobais.glbDtMovimento))
     
End Sub

''' <summary>
''' Runs the initialisation on every construction, so a new object is ready for IncluirCampoFormula
''' without any other setup call.
''' </summary>
Public Sub New()
    MyBase.New()
    Class_Initialize_VB6()
End Sub

''' <summary>
''' Loads into the caller's container the nature codes, with levels 2 to 5 split out, whose first
''' level is 3. It returns False and leaves the container untouched when the query fails.
''' </summary>
Function ObterNaturezaDespesa_GastosPessoal(parContainerDados As clsContainer) As Boolean
    Dim strSQL As String

    strSQL = ""
    strSQL = "SELECT cdNaturezaDespesa, idNaturezaDespesa, "
    strSQL = strSQL & " dbo.funRetornaNivel(cdNaturezaDespesa, 2) cdNivel2, "
    strSQL = strSQL & " dbo.funRetornaNivel(cdNaturezaDespesa, 3) cdNivel3, "
    strSQL = strSQL & " dbo.funRetornaNivel(cdNaturezaDespesa, 4) cdNivel4, "
    strSQL = strSQL & " dbo.funRetornaNivel(cdNaturezaDespesa, 5) cdNivel5 "
    strSQL = strSQL & " FROM DATAVIEW_NATUREZA_DESPESA "
    strSQL = strSQL & " WHERE  dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3 "
    strSQL = strSQL & "   AND ( "
    ' AND binds tighter than OR in SQL. Level-2 = 1 natures therefore pass this bracket on their
    ' own, and the level-3 = 90 and level-4 tests apply only to the level-2 = 3 branch.
    strSQL = strSQL & "         (dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1) OR (dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 3) "
    strSQL = strSQL & "         AND dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 90 "

    ' From exercise 2021 on, level-4 value 4 is accepted alongside 34. Earlier years accept only
    ' 34.
    If glbExercicio >= 2021 Then
        strSQL = strSQL & "         AND ( dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 34 OR "
        strSQL = strSQL & "               dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 4 )  "

    Else
        'Anos inferiores a 2021
        strSQL = strSQL & "         AND  dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 34 "
    End If

    strSQL = strSQL & ") "
    ' The subquery is NULL when the nature has no other nature under it in the PPA hierarchy with
    ' idSituacao 0, so only natures without such children are kept.
    strSQL = strSQL & " AND (SELECT TOP 1 1 "
    strSQL = strSQL & "      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa hierarquia "
    strSQL = strSQL & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO b "
    strSQL = strSQL & "              ON hierarquia.idNaturezaDespesa = b.idNaturezaDespesa "
    strSQL = strSQL & "             AND hierarquia.idNaturezaDespesaPai = b.idNaturezaDespesaPai"
    strSQL = strSQL & "       WHERE hierarquia.idNaturezaDespesaPai = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
    strSQL = strSQL & "         AND hierarquia.idNaturezaDespesaPai <> hierarquia.idNaturezaDespesa "
    strSQL = strSQL & "                   AND idSituacao = 0) Is NULL "

    Dim loRecordset As DAORecordset

    ' The query runs against glbDatabaseMvtoODBC, and only a successful run loads the recordset
    ' into the container.
    If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, loRecordset) Then
        ObterNaturezaDespesa_GastosPessoal = False
        Exit Function
    Else
        Call parContainerDados.LoadFromRecordset(loRecordset, False)
        ObterNaturezaDespesa_GastosPessoal = True
    End If

End Function

''' <summary>
''' Returns the first matching group number, or 0 when none matches. The ElseIf order decides
''' overlaps: a code matching both group 1 and group 2 returns 1.
''' </summary>
Function funVerificaTipoContaPessoal(pNaturezaDespesa As String) As Integer
    '***********************************************************************
    '  funcao para verificar qual o tipo de conta pessoal, ou seja, verifica
    '  a qual dos grupos de despesa com pessoal ela pertence.
    '***********************************************************************

    funVerificaTipoContaPessoal = 0

    ' 16/01/2020
    If glbExercicio >= 2021 Then

        ' From 2021, only groups 1, 2, 4, 5 and 7 can be returned. For example, 3.1.90.05.01
        ' matches none of them and returns 0.
        If funVerifica_Conta1_Venc_Vantagens_OutrasDespesas(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 1

        ElseIf funVerifica_Conta2_Obrigacoes_Patrimoniais(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 2

        ElseIf funVerifica_Conta4_Aposentadoria_Reserva_Reforma(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 4

        ElseIf funVerifica_Conta5_Inativos_Pensionistas_Pensoes(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 5

        ElseIf funVerifica_Conta7_Contratos_Tercerizacao(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 7

        End If

        ' 16/01/2020 - Inclus?o da n?mina da despesa de 2019
    ElseIf glbExercicio > 2018 Then

        ' Exercises 2019 and 2020 use the current checkers. Group 3 is tried only while the year
        ' is below 2020, so 3.1.90.05.01 returns 3 in 2019 but falls through to group 6 in 2020.
        If funVerifica_Conta1_Venc_Vantagens_OutrasDespesas(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 1

        ElseIf funVerifica_Conta2_Obrigacoes_Patrimoniais(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 2
            ' 16/01/2020
            ' Varia??o da natureza eventual 3.1.90.04 de acordo com a macro vba da Portaria 15/2018 - STN
        ElseIf glbExercicio < 2020 And funVerifica_Conta3_Beneficios_Previdenciarios(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 3

        ElseIf funVerifica_Conta4_Aposentadoria_Reserva_Reforma(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 4

        ElseIf funVerifica_Conta5_Inativos_Pensionistas_Pensoes(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 5

        ElseIf funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 6

        ElseIf funVerifica_Conta7_Contratos_Tercerizacao(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 7

        End If

    Else
        ' 15/01/2019
        ' Esta conta ainda sera utilizada para os exercicios menores que 2018
        ' a propria macro vba de 2018 da portaria 646/2017 - STN mantem o mesmo codigo
        ' de natureza para as obrigacoes patronais

        If funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018(pNaturezaDespesa) = True Then
            ' Exercises up to 2018 use only the _Ate_2018 checkers, which do not read
            ' glbExercicio.
            funVerificaTipoContaPessoal = 1

        ElseIf funVerifica_Conta2_Obrigacoes_Patrimoniais_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 2

        ElseIf funVerifica_Conta3_Beneficios_Previdenciarios_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 3

        ElseIf funVerifica_Conta4_Aposentadoria_Reserva_Reforma_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 4
            
        ElseIf funVerifica_Conta5_Inativos_Pensionistas_Pensoes_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 5
            
        ElseIf funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 6

        ElseIf funVerifica_Conta7_Contratos_Tercerizacao_Ate_2018(pNaturezaDespesa) = True Then
            funVerificaTipoContaPessoal = 7

        End If

    End If

End Function

''' <summary>
''' Three independent Select blocks can each set True and none resets it, so a match in any block
''' makes the result True. The default is False.
''' </summary>
Private Function funVerifica_Conta1_Venc_Vantagens_OutrasDespesas(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 6)
        Case "3.1.20", "3.1.22", "3.1.31", _
             "3.1.32", "3.1.35", "3.1.36", _
             "3.1.40", "3.1.41", "3.1.42", _
             "3.1.45", "3.1.46", "3.1.50", _
             "3.1.60", "3.1.67", "3.1.71", _
             "3.1.72", "3.1.73", "3.1.74", _
             "3.1.75", "3.1.76", "3.1.93", _
             "3.1.94", "3.1.99"
            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
            ' 16/01/2020 - Conforme a macro vba oficial de 2019, remo??o da natureza de despesa 3.3.40.04
        Case Else
            ' 16/01/2020 - Inclus?o da n?mina da despesa de 2019
            If glbExercicio >= 2021 Then
                Select Case Mid$(pcdNaturezaDespesa, 1, 9)
                    Case "3.1.95.91", "3.1.95.92", "3.1.95.94", "3.1.96.91", "3.1.96.92", "3.1.96.94", "3.3.90.04"
                        funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
                End Select

            ElseIf glbExercicio >= 2020 Then

                Select Case Mid$(pcdNaturezaDespesa, 1, 9)
                    Case "3.1.95.91", "3.1.95.92", "3.1.95.94", "3.1.96.91", "3.1.96.92", "3.1.96.94"
                        funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
                End Select
            Else
                Select Case Mid$(pcdNaturezaDespesa, 1, 9)
                    Case "3.1.90.12", "3.1.90.17", "3.1.95.91", "3.1.95.92", "3.1.95.94", "3.1.96.91", "3.1.96.92", "3.1.96.94"
                        funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
                End Select
            End If

    End Select

    ' Checks exact twelve-character subitems, then any 3.1 code whose element is in the list. For
    ' example, 3.1.90.11.05 has element 11 and is accepted in every year.
    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.91.01", "3.1.90.91.02", "3.1.90.91.08", "3.1.90.91.11", "3.1.90.91.14", "3.1.90.91.17", _
            "3.1.90.91.20", "3.1.90.91.25", "3.1.90.91.26", "3.1.90.91.27", "3.1.90.91.97", "3.1.90.91.99", _
            "3.1.90.92.04", "3.1.90.92.11", "3.1.90.92.12", "3.1.90.92.16", "3.1.90.92.17", "3.1.90.92.91", _
            "3.1.90.92.94", "3.1.90.92.96", "3.1.90.92.99", "3.1.90.94.01", "3.1.90.94.02", "3.1.90.94.14", _
            "3.1.90.94.15", "3.1.90.94.99", "3.1.91.91.99", "3.1.91.92.91", "3.1.91.92.96", "3.1.91.92.99", _
            "3.1.91.94.99"
            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True

        Case Else

            Select Case Mid$(pcdNaturezaDespesa, 1, 3)
                Case "3.1"
                    ' Characters 8 and 9 of a code shaped like 3.1.90.11.05 are the element
                    ' digits, here 11. This relies on the first two segments having one digit
                    ' each.
                    Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                        Case "04", "11", "16", "41", "67", "96", "99"
                            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
                    End Select
            End Select

    End Select

    If glbExercicio >= 2020 Then

        Select Case Mid$(pcdNaturezaDespesa, 1, 12)
            Case "3.1.90.92.98", "3.1.90.94.98", _
                "3.1.91.92.04", "3.1.91.92.98", "3.1.91.94.98", "3.1.99.00.00"
                funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True

            Case Else

                Select Case Mid$(pcdNaturezaDespesa, 1, 3)
                    Case "3.1"
                        Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                            Case "12", "17"
                                funVerifica_Conta1_Venc_Vantagens_OutrasDespesas = True
                        End Select
                End Select

        End Select

    End If

End Function

''' <summary>
''' Accepts a fixed list of subitems and then, whatever the year, any 3.1 code whose element is 07
''' or 13. The year lists only add subitems and never remove a match.
''' </summary>
Private Function funVerifica_Conta2_Obrigacoes_Patrimoniais(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.92.07", "3.1.90.92.13", _
            "3.1.91.91.51", "3.1.91.91.52", "3.1.91.91.53", _
            "3.1.91.91.54", "3.1.91.92.13", "3.1.91.94.51"
            funVerifica_Conta2_Obrigacoes_Patrimoniais = True

        Case Else
            ' 16/01/2020 - Inclus?o da n?mina da despesa de 2019
            If glbExercicio >= 2021 Then

                ' Subitem 3.1.91.92.05 is accepted in 2020 but not from 2021, while the rest of
                ' the list is the same.
                Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                    Case "3.1.91.92.06", "3.1.91.92.07", "3.1.91.92.08", "3.1.91.92.09", _
                        "3.1.91.92.10", "3.1.91.92.11", "3.1.91.92.12", "3.1.91.92.51"
                        funVerifica_Conta2_Obrigacoes_Patrimoniais = True
                End Select

            ElseIf glbExercicio >= 2020 Then

                Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                    Case "3.1.91.92.05", "3.1.91.92.06", "3.1.91.92.07", "3.1.91.92.08", _
                        "3.1.91.92.09", "3.1.91.92.10", "3.1.91.92.11", "3.1.91.92.12", "3.1.91.92.51"
                        funVerifica_Conta2_Obrigacoes_Patrimoniais = True
                End Select
            End If
                         
            ' This element check runs for every code not in the first list, after the
            ' year-specific list, so 3.1.91.90.07.01 still returns True.
            Select Case Mid$(pcdNaturezaDespesa, 1, 3)

                Case "3.1"
                    Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                        Case "07", "13"
                            funVerifica_Conta2_Obrigacoes_Patrimoniais = True
                    End Select

            End Select

    End Select

End Function

''' <summary>
''' Exact-subitem match only. funVerificaTipoContaPessoal calls it only for exercise 2019.
''' </summary>
Private Function funVerifica_Conta3_Beneficios_Previdenciarios(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.05.01", "3.1.90.05.03", "3.1.90.05.04", _
            "3.1.90.05.09", "3.1.90.05.10", "3.1.90.05.98", _
            "3.1.90.05.99", "3.1.90.92.05"
            funVerifica_Conta3_Beneficios_Previdenciarios = True

    End Select

End Function

Private Function funVerifica_Conta4_Aposentadoria_Reserva_Reforma(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 9)
        Case "3.1.90.01"
            funVerifica_Conta4_Aposentadoria_Reserva_Reforma = True

        Case Else
            Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                Case "3.1.90.91.09", "3.1.90.91.12", "3.1.90.91.15", "3.1.90.91.18", _
                    "3.1.90.91.23", "3.1.90.91.24", "3.1.90.91.28", "3.1.90.91.29", _
                    "3.1.90.92.01", "3.1.90.94.03", "3.1.90.94.04"
                    funVerifica_Conta4_Aposentadoria_Reserva_Reforma = True

            End Select
    End Select

End Function

Private Function funVerifica_Conta5_Inativos_Pensionistas_Pensoes(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 9)
        Case "3.1.90.03"
            funVerifica_Conta5_Inativos_Pensionistas_Pensoes = True
        Case Else
            Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                Case "3.1.90.91.10", "3.1.90.91.13", "3.1.90.91.16", "3.1.90.91.19", _
                    "3.1.90.91.30", "3.1.90.91.31", "3.1.90.91.36", "3.1.90.91.37", _
                    "3.1.90.92.59", "3.1.90.94.06", "3.1.90.94.13", "3.1.90.92.03"
                    funVerifica_Conta5_Inativos_Pensionistas_Pensoes = True
            End Select
    End Select

End Function

Private Function funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios(pcdNaturezaDespesa As String) As Boolean

    ' 16/01/2020 - Inclus?o da n?mina da despesa de 2019
    If glbExercicio >= 2020 Then

        Select Case Mid$(pcdNaturezaDespesa, 1, 12)
            Case "3.1.90.92.05"
                funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios = True
            Case Else
                Select Case Mid$(pcdNaturezaDespesa, 1, 9)
                    Case "3.1.90.05"
                        funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios = True
                End Select

        End Select

    Else
        Select Case Mid$(pcdNaturezaDespesa, 1, 12)
            Case "3.1.90.05.05", "3.1.90.05.06", "3.1.90.05.07", "3.1.90.05.08"
                funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios = True
        End Select

    End If

End Function

Private Function funVerifica_Conta7_Contratos_Tercerizacao(pcdNaturezaDespesa As String) As Boolean

    ' 16/01/2020 - Inclus?o da n?mina da despesa de 2019
    If glbExercicio >= 2020 Then

        Select Case Mid$(pcdNaturezaDespesa, 1, 12)
            Case "3.3.90.92.34"

                funVerifica_Conta7_Contratos_Tercerizacao = True

            Case Else
                Select Case Mid$(pcdNaturezaDespesa, 1, 3)

                    Case "3.3"
                        Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                            Case "34"
                                funVerifica_Conta7_Contratos_Tercerizacao = True
                        End Select

                End Select

        End Select

    Else
        Select Case Mid$(pcdNaturezaDespesa, 1, 9)
            Case "3.3.90.34"
                funVerifica_Conta7_Contratos_Tercerizacao = True
                ' nao vai para o ELSE aqui nem verifica proxima estrutura caso
                ' esteja no 3.3.90.34
        End Select

    End If

End Function

''' <summary>
''' Same structure as the current group 1 checker without the year blocks. Its six-character list
''' lacks 3.1.99, and its nine-character list is fixed.
''' </summary>
Private Function funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    ' Ajuste para verificar apenas os primeiros 6 caracteres do campo despesa conforme script padrão.

    Select Case Mid$(pcdNaturezaDespesa, 1, 6)
        Case "3.1.20", "3.1.22", "3.1.31", _
             "3.1.32", "3.1.35", "3.1.36", _
             "3.1.40", "3.1.41", "3.1.42", _
             "3.1.45", "3.1.46", "3.1.50", _
             "3.1.60", "3.1.67", "3.1.71", _
             "3.1.72", "3.1.73", "3.1.74", _
             "3.1.75", "3.1.76", "3.1.93", _
             "3.1.94"
            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018 = True
        Case Else
            Select Case Mid$(pcdNaturezaDespesa, 1, 9)
                Case "3.1.90.12", "3.1.90.17", "3.1.95.91", _
                    "3.1.95.92", "3.1.95.94", _
                    "3.1.96.91", _
                    "3.1.96.92", "3.1.96.94"
                    funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018 = True
            End Select

    End Select

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.91.01", "3.1.90.91.02", "3.1.90.91.08", "3.1.90.91.11", "3.1.90.91.14", "3.1.90.91.17", _
            "3.1.90.91.20", "3.1.90.91.25", "3.1.90.91.26", "3.1.90.91.27", "3.1.90.91.97", "3.1.90.91.99", _
            "3.1.90.92.04", "3.1.90.92.11", "3.1.90.92.12", _
            "3.1.90.92.16", "3.1.90.92.17", "3.1.90.92.91", "3.1.90.92.94", "3.1.90.92.96", "3.1.90.92.99", _
            "3.1.90.94.01", "3.1.90.94.02", "3.1.90.94.14", "3.1.90.94.15", "3.1.90.94.99", "3.1.91.91.99", _
            "3.1.91.92.91", "3.1.91.92.96", "3.1.91.92.99", "3.1.91.94.99"
            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018 = True

        Case Else

            Select Case Mid$(pcdNaturezaDespesa, 1, 3)
                Case "3.1"
                    Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                        Case "04", "11", "16", "41", "67", "96", "99"
                            funVerifica_Conta1_Venc_Vantagens_OutrasDespesas_Ate_2018 = True
                    End Select
            End Select

    End Select

End Function

''' <summary>
''' Two independent blocks: a listed subitem, or any 3.1 code with element 07 or 13. The second
''' block can set True even when the first did not.
''' </summary>
Private Function funVerifica_Conta2_Obrigacoes_Patrimoniais_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.92.07", "3.1.90.92.13", _
            "3.1.91.91.51", "3.1.91.91.52", "3.1.91.91.53", _
            "3.1.91.91.54", "3.1.91.92.13", "3.1.91.94.51"
            funVerifica_Conta2_Obrigacoes_Patrimoniais_Ate_2018 = True

    End Select

    Select Case Mid$(pcdNaturezaDespesa, 1, 3)

        Case "3.1"
            Select Case Mid$(pcdNaturezaDespesa, 8, 2)
                Case "07", "13"
                    funVerifica_Conta2_Obrigacoes_Patrimoniais_Ate_2018 = True
            End Select
    End Select

End Function

''' <summary>
''' Same as the current group 3 list without subitems 3.1.90.05.10 and 3.1.90.05.98.
''' </summary>
Private Function funVerifica_Conta3_Beneficios_Previdenciarios_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)

        Case "3.1.90.05.01", "3.1.90.05.03", "3.1.90.05.04", _
            "3.1.90.05.09", "3.1.90.05.99", _
            "3.1.90.92.05"
            funVerifica_Conta3_Beneficios_Previdenciarios_Ate_2018 = True
    End Select

End Function

Private Function funVerifica_Conta4_Aposentadoria_Reserva_Reforma_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 9)
        Case "3.1.90.01"
            funVerifica_Conta4_Aposentadoria_Reserva_Reforma_Ate_2018 = True

        Case Else
            Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                Case "3.1.90.91.09", "3.1.90.91.12", "3.1.90.91.15", "3.1.90.91.18", _
                     "3.1.90.91.23", "3.1.90.91.24", "3.1.90.91.28", "3.1.90.91.29", _
                     "3.1.90.92.01", "3.1.90.94.03", "3.1.90.94.04"
                    funVerifica_Conta4_Aposentadoria_Reserva_Reforma_Ate_2018 = True
            End Select

    End Select

End Function

Private Function funVerifica_Conta5_Inativos_Pensionistas_Pensoes_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 9)
        Case "3.1.90.03"
            funVerifica_Conta5_Inativos_Pensionistas_Pensoes_Ate_2018 = True

        Case Else
            Select Case Mid$(pcdNaturezaDespesa, 1, 12)
                Case "3.1.90.91.10", "3.1.90.91.13", "3.1.90.91.16", "3.1.90.91.19", _
                     "3.1.90.91.30", "3.1.90.91.31", "3.1.90.91.36", "3.1.90.91.37", _
                     "3.1.90.92.59", "3.1.90.94.06", "3.1.90.94.13"
                    funVerifica_Conta5_Inativos_Pensionistas_Pensoes_Ate_2018 = True
            End Select
    End Select

End Function

Private Function funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 12)
        Case "3.1.90.05.05", "3.1.90.05.06", "3.1.90.05.07", "3.1.90.05.08"
            funVerifica_Conta6_Inativos_Pensionistas_Previdenciarios_Ate_2018 = True
    End Select
End Function

Private Function funVerifica_Conta7_Contratos_Tercerizacao_Ate_2018(pcdNaturezaDespesa As String) As Boolean

    Select Case Mid$(pcdNaturezaDespesa, 1, 9)
        Case "3.3.90.34"
            funVerifica_Conta7_Contratos_Tercerizacao_Ate_2018 = True
    End Select

End Function

End Class
