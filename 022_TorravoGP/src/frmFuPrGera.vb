' Gathers per-employee values by translating local codes into target codes through mapping tables
' and by totalling payroll amounts from FichaFinanceira joined with Verba. State passes through
' form-level fields. snpFuncionario must already sit on the current employee, because every
' BuscaVl* query filters on its cdMatricula and sqContrato. Each locSql* filter and its matching
' locVerba* array must be filled before the totals are computed. Each total routine walks the
' returned rows and compares each cdVerba against its verba list, passing every match to
' CalculaValor with a category code from 13 to 18; negative amounts are clamped to zero.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmFuPrGera
	Inherits frmBase

    ''' <summary>
    ''' Employee selection data; AcessaOrgao uses its cdOrganograma to scope the lotação lookup.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Current employee row; the BuscaVl* queries and the branch-99 case of BuscaLocalizacao read
    ''' its fields, so it must be positioned before those calls.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    Dim snpEndereco As DAORecordset
    ''' <summary>
    ''' Scratch recordset shared by AcessaOrgao and BuscaLocalizacao; AcessaOrgao closes it before
    ''' BuscaLocalizacao reopens it for its own query, so the two uses must not overlap.
    ''' </summary>
    Dim snpWk As DAORecordset
    Dim locNivelCabecalho As Short
    Dim locTabelaWork As String
    Dim locNumeroArquivo As Short
    Dim locNomeArquivo As String
    Dim locRegistro As String
    Dim locDtCompetencia As Object
    Dim LocNmDiretorio As String
    Dim LocNmArquivo As String
    Dim LocTemErro As Object
    Dim LocInExiste As Short
    Dim locNome As String
    Dim locRetorno As Short
    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Dim LocStringNova As String
    Dim loccancela As Short
    Dim LocNomeTabela As String
    Dim LocTotalReg As Short
    ''' <summary>
    ''' Break index read by BuscaLocalizacao: values 1 to 8 select an organogram level, 99 selects
    ''' the branch, and anything else yields a blank key.
    ''' </summary>
    Dim locInquebra As Short
    Dim locVerbaquivo As VBLibrary.VB6FixedString
    Dim locTxtNomeArq As String
    Dim locSelecionou As Short
    ''' <summary>
    ''' Level of the last lotação read by AcessaOrgao, compared with locInquebra to decide whether
    ''' to climb to a parent unit.
    ''' </summary>
    Dim LocNivel As Short

    'Fórmulas
    Dim locSqlRemBru As String
    ''' <summary>
    ''' These filters are appended right after the join condition in the BuscaVl* routines, so each
    ''' must be empty or begin with a SQL connector such as AND.
    ''' </summary>
    Dim locSqlRemLiq As String
    Dim locSqlApoBru As String
    Dim locSqlApoLiq As String
    Dim locSqlPenBru As String
    Dim locSqlPenLiq As String
    Dim locSqlConPes As String
    Dim locSqlConPat As String
    Dim locSqlBeneficio As String
    Dim locSqlAmortizacao As String
    Dim x As Short

    ''' <summary>
    ''' Verba lists: campo1 is compared with FichaFinanceira.cdVerba, and campo2 to campo4 are
    ''' passed to CalculaValor for each matching row; UBound6 is taken on them, so they must be
    ''' dimensioned before the totals run.
    ''' </summary>
    Dim locVerbaRemBru() As typQualquer
    Dim locVerbaRemLiq() As typQualquer
    Dim locVerbaApoBru() As typQualquer
    Dim locVerbaApoLiq() As typQualquer
    Dim locVerbaPenBru() As typQualquer
    Dim locVerbaPenLiq() As typQualquer
    Dim locVerbaConPes() As typQualquer
    Dim locVerbaConPat() As typQualquer
    Dim locVerbaBeneficio() As typQualquer
    Dim locVerbaAmortizacao() As typQualquer
    ''' <summary>
    ''' Category totals, reset at the start of the routine that computes them and clamped to zero
    ''' when negative.
    ''' </summary>
    Dim locVlRemBru As Double
    Dim locVlRemLiq As Double
    Dim locVlApoBru As Double
    Dim locVlApoLiq As Double
    Dim locVlPenBru As Double
    Dim locVlPenLiq As Double
    Dim locVlConPes As Double
    Dim locVlConPat As Double
    ''' <summary>
    ''' One slot per entry of locVerbaBeneficio, so index x holds the sum for entry x;
    ''' locVlBeneficio1 is the single-match amount read after each CalculaValor call.
    ''' </summary>
    Dim locVlBeneficio() As Double
    Dim locVlBeneficio1 As Double
    ''' <summary>
    ''' Same layout as the benefit arrays, parallel to locVerbaAmortizacao, with locVlAmortizacao1
    ''' as the single-match amount.
    ''' </summary>
    Dim locVlAmortizacao() As Double
    Dim locVlAmortizacao1 As Double
    Dim locVlAmortizacaoSem As Double
    Dim locVlAmortizacaoCom As Double
    Dim locVlAmortizacaoEnt As Double
    ''' <summary>
    ''' Percentages copied as text from vlComplemento while the contribution and amortization rows
    ''' are read.
    ''' </summary>
    Dim locPercAmotizacao As String
    Dim locPercPessoal As String
    Dim locPercPatronal As String
    ' Variaveis para Tranformacao de Dependente
    Dim LocNaoTransita13Folha
    ''' <summary>
    ''' Target dependency degree written by BuscaGrauDependencia.
    ''' </summary>
    Dim locGrau As Short
    Dim locTpCalculo As Short
    Dim locTeste As String
    Dim loccdOrgao As String
    Dim locConta As Short
    Dim locValor As Double
    Dim loccdPrefixoMatricula As Short

    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)


    ''' <summary>
    ''' Returns cdLotacao of the first Lotacao row for the selected organogram and PLocal, or ""
    ''' when there is no row or the query fails. It also sets LocNivel from nrNivel, which keeps its
    ''' earlier value when no row is found. PLocal goes into the SQL unquoted, so it must render as
    ''' a numeric literal.
    ''' </summary>
    Private Function AcessaOrgao(ByVal PLocal As Object) As String
        AcessaOrgao = ""
        glbSQL = "Select * from Lotacao where cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & " and cdLocal = " & PLocal
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = ERRO_SUCESSO Then
            If Not snpWk.EOF Then
                AcessaOrgao = snpWk.Fields("cdLotacao").Value
                LocNivel = snpWk.Fields("nrNivel").Value
            End If
            snpWk.Close()
        End If
    End Function

    ''' <summary>
    ''' Maps a retirement type to cdTipoAposentadoriaPara through FuPrTipoAposentadoria, returning
    ''' "" when no mapping exists or the query fails; it uses its own recordset, so snpWk and
    ''' glbSnapShot are left alone.
    ''' </summary>
    Private Function BuscaCodigoAposentadoria(ByVal PCodigo As Object) As String
        Dim lrcAposentadoria As DAORecordset
        BuscaCodigoAposentadoria = ""
        glbSQL = "Select cdTipoAposentadoriaPara from FuPrTipoAposentadoria where cdTipoAposentadoria = " & PCodigo
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, lrcAposentadoria) = ERRO_SUCESSO Then
            If Not lrcAposentadoria.EOF Then BuscaCodigoAposentadoria = lrcAposentadoria.Fields("cdTipoAposentadoriaPara").Value
            lrcAposentadoria.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes the mapped degree from FuPrGrauDependencia into locGrau; when no mapping row exists,
    ''' locGrau keeps whatever it held, so callers needing a default must set it first.
    ''' </summary>
    Private Sub BuscaGrauDependencia(ByVal pGrau As Object)
        Dim lrcGrauDependencia As DAORecordset
        glbSQL = "Select CdGrauDependenciaPara from FuPrGrauDependencia where CdGrauDependencia = " & pGrau
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, lrcGrauDependencia) = ERRO_SUCESSO Then
            If Not lrcGrauDependencia.EOF Then locGrau = lrcGrauDependencia.Fields("CdGrauDependenciaPara").Value
            lrcGrauDependencia.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads inNaoTransita13Folha from the first row of Instalacao13Salario, defaulting to False;
    ''' without a recordset argument, supCreateRecordset leaves its result in glbSnapShot.
    ''' </summary>
    Private Sub BuscaInstalacao13()
        LocNaoTransita13Folha = False
        glbSQL = "Select * from Instalacao13Salario "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            If Not glbSnapShot.EOF Then
                LocNaoTransita13Folha = glbSnapShot.Fields("inNaoTransita13Folha").Value
                glbSnapShot.Close()
            End If
        End If
    End Sub

    Private Function BuscaLocalizacao(ByVal PLocal As Object) As String
        If locInquebra > 0 And locInquebra < 9 Then
            loccdOrgao = AcessaOrgao(PLocal)
            ' Example: with locInquebra = 2 and a lotação at nrNivel 4, 4 > 2 so ProcuraOrgaoPai
            ' runs before the code is unmasked; at nrNivel 2 the lotação found is used as is.
            If LocNivel > locInquebra Then ProcuraOrgaoPai()
            locTeste = supTiraMascara(loccdOrgao, locRetorno)
        ElseIf locInquebra = 99 Then
            ' Se o Índice de Quebra for igual a 99 quer dizer que está selecionado OUTROS como índice de quebra 
            ' neste caso o que estará contido na tabela de reestruturação mensal será a Filial.
            locTeste = CStr(snpFuncionario.Fields("cdFilial").Value)
        Else
            ' Any other index gives a one-space key for the lookup below.
            locTeste = VB.Space(1)
        End If
        ' Busca a localização do SERPRO existente na tabela de reestruturação mensal. 
        BuscaLocalizacao = ""
        ' Apostrophes in the key are doubled so the value stays inside the quoted literal; the
        ' result is "" when no mapping row exists or the query fails.
        glbSQL = "Select cdOrgao from FuPrOrgaoLotacao where cdLotacao =  '" & Replace(locTeste, "'", "''") & "'"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = ERRO_SUCESSO Then
            If Not snpWk.EOF Then
                BuscaLocalizacao = snpWk.Fields("cdOrgao").Value
            End If
            snpWk.Close()
        End If
    End Function

    ''' <summary>
    ''' Runs two passes over the employee's financial rows: locSqlApoBru with locVerbaApoBru under
    ''' code 13, then locSqlApoLiq with locVerbaApoLiq under code 14.
    ''' </summary>
    Private Sub BuscaVlAposentadoria()
        'Inicializa as Variaveis
        locVlApoBru = 0
        locVlApoLiq = 0

        'Verbas da Aposentada.. 06 e 07
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlApoBru

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                ' A row whose cdVerba appears more than once in the list triggers CalculaValor
                ' once per occurrence; the counter x is a form-level field shared by all these
                ' loops.
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaApoBru, 1)
                    If locVerbaApoBru(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        CalculaValor(13, locVerbaApoBru(x).campo2, locVerbaApoBru(x).campo3, 0)
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            If locVlApoBru < 0 Then
                locVlApoBru = 0
            End If
        Else
            ' If the first query fails, the second pass is skipped and locVlApoLiq stays at the 0
            ' set above.
            Exit Sub
        End If


        'NIVEL 1 e 2 Verbas da Aposentada.. 13 e 14
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlApoLiq

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaApoLiq, 1)
                    If locVerbaApoLiq(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        CalculaValor(14, locVerbaApoLiq(x).campo2, locVerbaApoLiq(x).campo3, 0)
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            If locVlApoLiq < 0 Then
                locVlApoLiq = 0
            End If
        End If
    End Sub

    Private Sub BuscaVlBeneficio()
        ReDim locVlBeneficio(0)
        ' ReDim without Preserve rebuilds the array with every slot at zero, sized to the verba
        ' list, so totals from a previous employee do not carry over.
        ReDim locVlBeneficio(VB6ArrayMethods.UBound6(locVerbaBeneficio, 1))

        locVlBeneficio1 = 0
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlBeneficio

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaBeneficio, 1)
                    If locVerbaBeneficio(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        CalculaValor(17, locVerbaBeneficio(x).campo2, locVerbaBeneficio(x).campo3, 0)
                        ' Each match is clamped before it is added, so a negative row cannot lower
                        ' the slot; matches yielding 100 and -30 for one verba leave 100, not 70.
                        If locVlBeneficio1 < 0 Then
                            locVlBeneficio1 = 0
                        End If
                        locVlBeneficio(x) = locVlBeneficio(x) + locVlBeneficio1
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If
    End Sub

    Private Sub BuscaVlAmortizacao()

        ReDim locVlAmortizacao(0)
        ' Rebuilt with zeroed slots matching locVerbaAmortizacao, the same way as the benefit
        ' totals.
        ReDim locVlAmortizacao(VB6ArrayMethods.UBound6(locVerbaAmortizacao, 1))

        locVlAmortizacao1 = 0
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlAmortizacao

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                ' The percentage is taken only when vlComplemento is non-blank, numeric and
                ' positive, and the last such row wins; locPercAmotizacao is not reset here, so
                ' with no qualifying row it keeps its previous value.
                If Trim(glbSnapShot.Fields("vlComplemento").Value) <> "" And VB6Methods.IsNumeric6(Trim(glbSnapShot.Fields("vlComplemento").Value)) Then
                    If Val(glbSnapShot.Fields("vlComplemento").Value) > 0 Then
                        locPercAmotizacao = (CStr(glbSnapShot.Fields("vlComplemento").Value))
                    End If
                End If
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaAmortizacao, 1)
                    If locVerbaAmortizacao(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        ' Same per-match clamp and per-slot accumulation as the benefit totals,
                        ' under code 18.
                        CalculaValor(18, locVerbaAmortizacao(x).campo2, locVerbaAmortizacao(x).campo3, 0)
                        If locVlAmortizacao1 < 0 Then
                            locVlAmortizacao1 = 0
                        End If
                        locVlAmortizacao(x) = locVlAmortizacao(x) + locVlAmortizacao1
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs two passes: locSqlConPes with locVerbaConPes under code 15, which is the only call that
    ''' also passes campo4, then locSqlConPat with locVerbaConPat under code 16.
    ''' </summary>
    Private Sub BuscaVlContribuicao()
        'Inicializa as Variaveis
        locVlConPes = 0
        locVlConPat = 0

        'Verbas da Aposentada.. 08 e 09 
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlConPes

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                ' Any non-empty vlComplemento is accepted without a numeric check, and the last
                ' such row wins; locPercPessoal is not reset between calls.
                If Not IsNullOrEmpty(glbSnapShot.Fields("vlComplemento").Value) Then
                    locPercPessoal = glbSnapShot.Fields("vlComplemento").Value
                End If
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaConPes, 1)
                    If locVerbaConPes(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        CalculaValor(15, locVerbaConPes(x).campo2, locVerbaConPes(x).campo3, locVerbaConPes(x).campo4)
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            If locVlConPes < 0 Then
                locVlConPes = 0
            End If
        Else
            ' A failed first query skips the second pass, leaving locVlConPat at 0.
            Exit Sub
        End If

        'Verbas da Aposentada.. 10
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

        glbSQL = glbSQL & locSqlConPat

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) = ERRO_SUCESSO Then
            Do While Not glbSnapShot.EOF
                If Not IsNullOrEmpty(glbSnapShot.Fields("vlComplemento").Value) Then
                    ' Same capture rule as locPercPessoal: the last non-empty vlComplemento of the
                    ' second pass wins.
                    locPercPatronal = glbSnapShot.Fields("vlComplemento").Value
                End If
                For x = 0 To VB6ArrayMethods.UBound6(locVerbaConPat, 1)
                    If locVerbaConPat(x).campo1 = glbSnapShot.Fields("cdVerba").Value Then
                        CalculaValor(16, locVerbaConPat(x).campo2, locVerbaConPat(x).campo3, 0)
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            If locVlConPat < 0 Then
                locVlConPat = 0
            End If
        End If

    End Sub

End Class
