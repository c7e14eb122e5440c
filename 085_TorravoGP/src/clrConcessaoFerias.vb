' Holds the state of the vacation-concession controller: recordsets for acquisition and concession
' periods, vacation and 13th-salary settings and the employee, plus day counters, flags and change
' lists shared by its methods. The receipt controller is created on first use and linked back to
' this one. AbreInstalacaoFerias loads the settings row for one vacation type into
' snpInstalacaoFerias. When that type has no row, it reads the employee's own vacation type
' instead.
Imports GARMETIX.GP.Utils
Imports Torravo.GP.Dominio
Imports Torravo.GP.Dominio.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    'Variaveis Globais do Modulo
    Private snpPeriodoAquisicao As DAORecordset
    ''' <summary>
    ''' Filled by AbreInstalacaoFerias with at most the settings row for one vacation type, opened
    ''' read-only and forward-only.
    ''' </summary>
    Private snpInstalacaoFerias As DAORecordset
    Private SnpInstalacao13Salario As DAORecordset
    Private snpPeriodoConcessao As DAORecordset
    Private LocNrPeriodo As Short
    Private LocNrDiasFeriasDireito As Double
    Private locNrDiasFeriasDireitoReal As Double
    Private locNrDiasFeriasDireitoReal_Ori As Double
    ''' <summary>
    ''' Public, so other classes can read or set this remaining-days balance directly.
    ''' </summary>
    Public locNrDiasSaldoDireitoReal As Double
    Private locNrDiasAbonoDireito As Short
    Private locPercentDiasDireito As Double
    Private locPercentDiasDireitoReal As Double
    Private locNrDiasSaldoFeriasPeriodo As Double
    Private locNrDiasSaldoAbonoPeriodo As Double
    Private LocProgramacaoLotacao As Short
    Private LocDataOk As Short
    Private snpFuncionario As DAORecordset
    Private LocNrDiasAfastamento As Short
    Private LocTipoPeriodo As Short
    Private locContador As Short
    Private locNrDiasSaldoAbono As Short  'para imprimir o relatorio
    Private LocNrDiasSaldoFerias As Short 'para imprimir o relatorio
    Private LocPercAbono As Double
    Private LocExcluido As Boolean
    Private locMensagem As Boolean
    Private reabriuArquivo As Boolean
    Private glfObservacoes As clsContainer
    Private locVerificaDsObser As Boolean
    Private locVerificaDsObser2 As Boolean
    Private LocPerguntaExcl As Short
    Private LocPerguntaExclGer As Short
    Private LocnrDiasFerias As Double
    Private LocNrDiasAbono As Double
    Private locConcessaoCalculada() As Short
    Private LocInColetivo As Short
    Private LocPeriodosAnt() As typQualquer
    Private LocNrPeriodosAbono As Short
    Private locPrimeiraVez As Boolean 'para o que eh feito a primeira vez no form

    ' grava 0 ; limpa 1; recalcula 2
    Private locGrava As Short

    Private locnrDiasSaldoSemRemuner As Short
    Private locinPermitePagtoFeriasAposIni As Boolean
    Private locLimpando As Boolean
    Private glfAplicouPerdeAfastamento As Boolean
    Private locFlExcluiFicha As Boolean
    Private locFlExcluiFichaVer As Boolean
    Private locContDoisPerio As Boolean

    ''' <summary>
    ''' WithEvents lets methods of this class handle the selector's events through Handles clauses.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private locExcluidos() As typListaItem
    Private locIncluidos() As typListaItem
    Private locAlterados() As typListaItem
    Private locExcluiFicha() As typExcluiFicha
    Public glfPermiteProgramacaoRetroativa As Boolean
    Public glfDataMenorCompetencia As Boolean

    ''' <summary>
    ''' Backing field for glfClrReciboConcessao; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfClrReciboConcessao_Lazy As clrReciboConcessao

    ''' <summary>Instancia do formulário de produção do recibo.</summary>
    Private Property glfClrReciboConcessao As clrReciboConcessao
        Get
            ' The receipt form is built only on the first read, so a controller that never reads
            ' the property never creates it.
            If glfClrReciboConcessao_Lazy Is Nothing Then
                glfClrReciboConcessao_Lazy = supInicializaFormModal(Of frmReciboConcessao, clrReciboConcessao)()
                ' Gives the receipt controller a reference back to this controller.
                glfClrReciboConcessao_Lazy.glfClrConcessaoFerias = Me
            End If
            Return glfClrReciboConcessao_Lazy
        End Get
        Set(value As clrReciboConcessao)
            ' Assigning Nothing makes the next read build a fresh receipt form and link it again.
            glfClrReciboConcessao_Lazy = value
        End Set
    End Property

    ''' <summary>
    ''' The parameters have no declared type, so they are Object and their use is late-bound.
    ''' </summary>
    Public Sub AbreInstalacaoFerias(pcdMatricula, pSqContrato, PCdTipoFerias)
        glbSQL = "SELECT  CdTipoFerias, DsTipoFerias, qtMesesAquisicao, qtMesesConcessao, qtMesesCritica, inPgto13Salario, inPgtoFerias, inPgtoAbono, inPgtoMediaFerias, inPgtoSalarioMesFerias,"
        glbSQL = glbSQL & " inPgtoDiferencaFerias, inPgtoDiferencaSalario, inPgtoSalarioFamilia, vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, cdTipoMediaPerAberto, cdTipoMediaPerFechado,"
        glbSQL = glbSQL & " inPgtoDifFeriasProporc, InPagtoFolha, InTransicaoVerbas, CdTextoCabecalhoRecibo, CdTextoDetalheRecibo, CdTextoObservacaoRecibo, inPgtoDiferencaMedia, inFeriasProporcional,"
        glbSQL = glbSQL & " inMediaProporcional,inPagarComoAdto, inPagaAdtoAnalitico, cdAfastamento, inHorasMesCompetencia, nrMesesPrescricao, inPgtoDifFeriasProporcAberto, NR_DIASMESCELETISTA,"
        glbSQL = glbSQL & " NR_DIASMESESTATUTARIO, IN_PAGAADIANTAMENTOLIQUIDO, DT_ATEAFASTAMENTOCOLETIVA, DT_FECHAMENTO, FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, InPagtoFeriasDobro, inTransitarIntegMesInicio"
        ' The vacation type code is concatenated straight into the SQL text, so it must render as
        ' a plain number; for example, 3 gives "where CdTipoferias = 3".
        glbSQL = glbSQL & " from InstalacaoFerias where CdTipoferias = " & PCdTipoFerias
        ' The fallback runs only when the query opened with SUCESSO and returned no row, seen as
        ' EOF right after opening. When a row exists, snpInstalacaoFerias stays positioned on it.
        If supCreateRecordset(glbSQL, neDaoReadOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetFastForward, glbPlataforma, snpInstalacaoFerias) = SUCESSO And snpInstalacaoFerias.EOF Then
            ' Stores the employee's own vacation type, looked up by registration and contract
            ' sequence, in LoccdTipoFerias; snpInstalacaoFerias is left as it was opened.
            LoccdTipoFerias = BuscaInformacaoFuncionario(pcdMatricula, pSqContrato, "cdTipoFerias")
        End If

    End Sub
End Class
