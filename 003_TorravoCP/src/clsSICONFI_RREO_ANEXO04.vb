' Holds the state of one report object: the period, unit and formatting settings, the per-line
' value and deduction arrays, and a set of containers for revenues, expenses, contributions and
' results. The fields are instance fields, so each object keeps its own copy. The containers are
' created together with the object, while every array starts unallocated and must be sized before
' it is indexed. The read-only properties hand the containers out for reading; none of them lets
' outside code replace a container.
Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports GARMETIX.Financeira.Dominio.Tabelas
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao


<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO04")>
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)>
<VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO04")>
Partial Public Class clsSICONFI_RREO_ANEXO04
    ''' <summary>
    ''' Created with the object, so each report instance gets its own globals helper instead of
    ''' sharing one.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals

    '**************************************************************
    '** Dimensao das constantes comuns para todos os relatorios  **
    '**************************************************************
    Dim glfValor As Short
    ''' <summary>
    ''' Starts as an empty string, not Nothing, so code that reads or joins the mask before it is
    ''' set does not hit a null reference.
    ''' </summary>
    Dim glfMascara As String = ""
    Dim glfMascaraXLS As Short
    Dim glfCdRelatorio As Short
    ''' <summary>
    ''' The start and end months are held as Short, like the other report parameters here, so any
    ''' value stored must fit in -32768 to 32767.
    ''' </summary>
    Dim glfDtMesInicial As Short
    Dim glfDtMesFinal As Short
    Dim glfChkMilharesValues As Short
    Dim glfCdUG As Short

    ''' <summary>
    ''' The two RPPS unit codes are kept separate from glfCdUG, so the unit of the report and the
    ''' RPPS units can be set on their own.
    ''' </summary>
    Dim glfcdUGRPPSPrevidenciaria As Short
    Dim glfcdUGRPPSFinanceira As Short

    '**************************************************************
    '** Dimensao das constantes para validacao de impressao      **
    '**************************************************************
    Dim glfContador As Short
    ''' <summary>
    ''' The line-break count and the header type are set apart from the formatting constants above,
    ''' under the print validation group.
    ''' </summary>
    Dim glfNrSaltoLinhas As Short
    Dim glfTipoCabecalho As Short

    '**************************************************************
    '** Dimensao das constantes para exportação para XLS         **
    '**************************************************************
    Dim glfFonteXLS As Short
    ''' <summary>
    ''' The border setting, the three comment texts and the footer flag belong to the spreadsheet
    ''' export and start empty; glfLinhaXLS is an Integer, so it can count more rows than a Short
    ''' allows.
    ''' </summary>
    Dim glfQuadroXLS As Short
    Dim glfDsComentario1 As String = ""
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    Dim glfIdImprimeRodape As String = ""
    Dim glfLinhaXLS As Integer

    '**************************************************************
    '** Dimensao de variáveis utilizadas no inicio por padrão    **
    '**************************************************************
    Dim glfValor1() As Decimal
    ''' <summary>
    ''' These arrays are declared without bounds, so each one is Nothing until it is given a size;
    ''' indexing one before that throws a NullReferenceException.
    ''' </summary>
    Dim glfValor2() As Decimal
    Dim glfValor3() As Decimal
    Dim glfValor4() As Decimal
    Dim glfValor5() As Decimal
    Dim glfTotalIntra() As Decimal
    Dim glfValor1Intra() As Decimal
    Dim glfValor2Intra() As Decimal
    Dim glfValor3Intra() As Decimal
    Dim glfValor4Intra() As Decimal
    Dim glfValor5Intra() As Decimal
    Dim glfTotalParcial() As Decimal
    Dim glfTotalGeral() As Decimal

    ' (desif) - Variaveis para as Deducoes efetuadas
    '-Deducao 01-> Desprezar ramo 131XXXXX
    Dim glfValor1D() As Decimal
    '-Deducao 02-> Despesas Intraorçamentárias
    Dim glfValor2D() As Decimal
    '-Deducao 03-> Deducoes para Formac+uo Fundeb
    Dim glfValor3D() As Decimal
    '-Deducao 04-> Restituicoes (Devolucoes)
    Dim glfValor4D() As Decimal
    '-Deducao 05-> Deducoes para Transferencias principal RPPS
    Dim glfValor5D() As Decimal
    '-Deducao 06-> Transferencias para cobertura deficit RPPS
    Dim glfValor6D() As Decimal
    '-Deducao 07-> Receitas de aplicaes financeiras RPPS
    Dim glfValor7D() As Decimal
    '-Deducao 08-> Despesas de aplicacoes financeiras RPPS. (*Deduz de Aplicac+ues financeira RPPS)
    Dim glfValor8D() As Decimal
    '-Deducao 09-> Parcelamento de deducoes Intra de cada mês
    Dim glfValor9D() As Decimal

    '-Deducoes Intra
    Dim glfValor1DIntra() As Decimal
    ''' <summary>
    ''' The Intra deduction arrays are likewise unallocated at construction and must be sized before
    ''' use.
    ''' </summary>
    Dim glfValor2DIntra() As Decimal
    Dim glfValor3DIntra() As Decimal
    Dim glfValor4DIntra() As Decimal
    Dim glfValor5DIntra() As Decimal
    Dim glfValor6DIntra() As Decimal
    Dim glfValor7DIntra() As Decimal
    Dim glfValor8DIntra() As Decimal
    Dim glfValor9DIntra() As Decimal

    Dim glfValor1RPPS() As Decimal
    Dim glfValor2RPPS() As Decimal
    ''' <summary>
    ''' The previous-period RPPS and Intra arrays are declared apart from the current-period ones
    ''' and follow the same sizing rule.
    ''' </summary>
    Dim glfValorRPPSAnt() As Decimal
    Dim glfValorIntraAnt() As Decimal
    ''' <summary>
    ''' Each description is a fixed-length string type, and glfDescricaoChaves holds a Short key
    ''' list beside it; both arrays are unallocated at first.
    ''' </summary>
    Dim glfDescricao() As VisualBasic6_Support.VB6FixedString_40
    Dim glfDescricaoChaves() As Short


    '' -Ativos (*Saldo em 31 de Dezembro do Exercício anterior)
    ''    1.1) Disponibilidades    <- Saldo em Clase 1 na conta 111010030
    Dim glfValor1F() As Decimal
    ''    1.2) Investimentos        <- Saldo em Classe 1 na conta 112110101 menos 112115101 e .02.
    Dim glfValor2F() As Decimal
    ''  (+)  1.3) Demais Ativos   <- Outras contas na 1.
    Dim glfValor3F() As Decimal


    '-- Teto Gastos RPPS (em razao que o metodo classico faz sempre o calculo da contigencia quando consultado)
    Dim glfValor5jaBuscadoDeducoes() As Boolean    '-- Ja foram buscados os valores (Deducoes) ou nao ... mesmo que seja 0 ...

    ''' <summary>
    ''' A single working value that different steps can write and read.
    ''' </summary>
    Dim glfVlCalculo As Decimal

    ''' <summary>
    ''' A generation flag that starts False, the default for a Boolean field.
    ''' </summary>
    Dim glfGeracaoRelatorio As Boolean

    ''' <summary>
    ''' Starts empty instead of Nothing, like the other String fields.
    ''' </summary>
    Dim glfCaminhosistema As String = ""

    '**************************************************************
    '** Dimensao de variáveis comuns para todos os relatórios    **
    '**************************************************************
    Dim glfReceitas As New SULibrary.clsContainer
    ''' <summary>
    ''' Created eagerly with New, so every exposed property returns an existing container from
    ''' construction on, never Nothing.
    ''' </summary>
    Dim glfDespesas As New SULibrary.clsContainer
    Dim glfAportes As New SULibrary.clsContainer
    Dim glfReservas As New SULibrary.clsContainer
    Dim glfBens As New SULibrary.clsContainer
    Dim glfReceitasIntra As New SULibrary.clsContainer
    Dim glfDespesasIntra As New SULibrary.clsContainer

    ''' <summary>
    ''' The prior-year collection container is exposed under a different name,
    ''' ArrecadacaoExercicioAnterior.
    ''' </summary>
    Dim glfArrecadadoExAnt As New SULibrary.clsContainer

    Dim glfResultadoPrevidenciarioPP As New SULibrary.clsContainer


    Dim glfReceitasPF As New SULibrary.clsContainer
    Dim glfDespesasPF As New SULibrary.clsContainer
    Dim glfAportesPF As New SULibrary.clsContainer
    Dim glfResultadoPrevidenciarioPF As New SULibrary.clsContainer


    ''' <summary>
    ''' The containers in this group and the next are created with the object, but no property in
    ''' this file returns them.
    ''' </summary>
    Dim glfBensDireitosFundoReparticao As New SULibrary.clsContainer
    Dim glfReceitasADM As New SULibrary.clsContainer
    Dim glfDespesasADM As New SULibrary.clsContainer
    Dim glfResultadoPrevidenciarioADM As New SULibrary.clsContainer

    Dim glfReceitasPrev As New SULibrary.clsContainer
    Dim glfDespesasPrev As New SULibrary.clsContainer
    Dim glfResultadoPrevidenciarioPrev As New SULibrary.clsContainer

    Dim glfBensDireitosAdm As New SULibrary.clsContainer

    ''' <summary>
    ''' Unlike the containers above, this one has no New, so it stays Nothing until it is assigned.
    ''' </summary>
    Private clsContainerIA As SULibrary.clsContainer

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Dim glfGeracaoIA As Boolean

    ''' <summary>
    ''' The getter uses the older style of assigning to the property name, so it returns whatever
    ''' glfReceitas holds when it is read; there is no setter.
    ''' </summary>
    Public ReadOnly Property Receitas() As SULibrary.clsContainer
        Get
            Receitas = glfReceitas
        End Get
    End Property
    Public ReadOnly Property Despesas() As SULibrary.clsContainer
        Get
            Despesas = glfDespesas
        End Get
    End Property
    Public ReadOnly Property Aportes() As SULibrary.clsContainer
        Get
            Aportes = glfAportes
        End Get
    End Property
    Public ReadOnly Property Reservas() As SULibrary.clsContainer
        Get
            Reservas = glfReservas
        End Get
    End Property
    Public ReadOnly Property Bens() As SULibrary.clsContainer
        Get
            Bens = glfBens
        End Get
    End Property
    Public ReadOnly Property ReceitasIntra() As SULibrary.clsContainer
        Get
            ReceitasIntra = glfReceitasIntra
        End Get
    End Property
    Public ReadOnly Property DespesasIntra() As SULibrary.clsContainer
        Get
            DespesasIntra = glfDespesasIntra
        End Get
    End Property

    ''' <summary>
    ''' The property name differs from the field it returns, glfArrecadadoExAnt.
    ''' </summary>
    Public ReadOnly Property ArrecadacaoExercicioAnterior() As SULibrary.clsContainer
        Get
            ArrecadacaoExercicioAnterior = glfArrecadadoExAnt
        End Get
    End Property

    Public ReadOnly Property ResultadoPrevidenciarioPP() As SULibrary.clsContainer
        Get
            ResultadoPrevidenciarioPP = glfResultadoPrevidenciarioPP
        End Get
    End Property
    ''' <summary>
    ''' The same plain getter pattern as the other properties, reading the PF result container.
    ''' </summary>
    Public ReadOnly Property ResultadoPrevidenciarioPF() As SULibrary.clsContainer
        Get
            ResultadoPrevidenciarioPF = glfResultadoPrevidenciarioPF
        End Get
    End Property

    Public ReadOnly Property ReceitasPF() As SULibrary.clsContainer
        Get
            ReceitasPF = glfReceitasPF
        End Get
    End Property
    Public ReadOnly Property DespesasPF() As SULibrary.clsContainer
        Get
            DespesasPF = glfDespesasPF
        End Get
    End Property
    Public ReadOnly Property AportesPF() As SULibrary.clsContainer
        Get
            AportesPF = glfAportesPF
        End Get
    End Property


    Public ReadOnly Property ReceitasADM() As SULibrary.clsContainer
        Get
            ReceitasADM = glfReceitasADM
        End Get
    End Property

    Public ReadOnly Property DespesasADM() As SULibrary.clsContainer
        Get
            DespesasADM = glfDespesasADM
        End Get
    End Property
    ''' <summary>
    ''' Returns the ADM result container; ReceitasADM and DespesasADM above expose the other two ADM
    ''' containers the same way.
    ''' </summary>
    Public ReadOnly Property ResultadoPrevidenciarioADM() As SULibrary.clsContainer
        Get
            ResultadoPrevidenciarioADM = glfResultadoPrevidenciarioADM
        End Get
    End Property
End Class
