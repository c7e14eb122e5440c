''' <summary>
''' Shared constants, enumerations and fixed-layout structures used across the program. Several
''' enums give only the first member a value, or none, and let later members count up by one, so
''' inserting or reordering members changes the numbers of every member that follows. The tooltip
''' message, notification, flag and delay enums go with the RECT, RECTS, TOOLINFO, POINTAPI, MSG,
''' STARTUPINFO and PROCESS_INFORMATION structures, whose field order and widths follow the matching
''' Win32 definitions. ObrigaImportacaoExternaENUM is a structure of string constants, since an Enum
''' can hold only integral values.
''' </summary>
Public Structure ObrigaImportacaoExternaENUM
    Public Const SIOPS As String = "SIOPS"
    Public Const SIOPE As String = "SIOPE"
End Structure

Public Enum TipoDaBuscaGerada
    enuTp_Todas
    enuTp_Relacionadas
    enuTp_NaoRelacionadas
End Enum

''' <summary>
''' Codes start at 9991 and rise by one, so errFinalizadaComSucesso is 10006; inserting a member
''' shifts every code after it.
''' </summary>
Public Enum enuAtualizaInfoErrors
    errArquivoNaoLocalizado = 9991
    errAssinaturaInvalida
    errArquivoUFIncompativel
    errArquivoVersaoIncompativel
    errArquivoCorrompido
    errEstruturaPlanoContasNaoLocalizado
    errAbrirArquivoCompactado
    errFecharArquivoCompactado
    errGravarArquivoAtualizado
    errIncluirLog
    errCaminhoIntegracaoExercicios
    errBloqueioUsuarios
    errTransfereDadosImportacao
    errSQL
    errCamposExportacao
    errFinalizadaComSucesso
End Enum

''' <summary>
''' The field order Left, Top, Right, Bottom and the 32-bit Integer widths match the Win32 RECT
''' layout used in interop.
''' </summary>
Public Structure RECT
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
End Structure

''' <summary>
''' Every value is an offset from Win32.WM_USER, and declaration order is not numeric order:
''' TTM_ADDTOOL (+4) is listed after TTM_WINDOWFROMPOINT (+16), and offset 2 is unused.
''' </summary>
Public Enum TT_Msgs
    ''TOOLTIPS MESSAGES DEFINES************************************************************************
    TTM_ACTIVATE = Win32.WM_USER + 1
    TTM_SETDELAYTIME = Win32.WM_USER + 3

    TTM_RELAYEVENT = Win32.WM_USER + 7
    TTM_GETTOOLCOUNT = Win32.WM_USER + 13
    TTM_WINDOWFROMPOINT = Win32.WM_USER + 16

    TTM_ADDTOOL = Win32.WM_USER + 4
    TTM_DELTOOL = Win32.WM_USER + 5
    TTM_NEWTOOLRECT = Win32.WM_USER + 6

    TTM_GETTOOLINFO = Win32.WM_USER + 8
    TTM_SETTOOLINFO = Win32.WM_USER + 9
    TTM_HITTEST = Win32.WM_USER + 10
    TTM_GETTEXT = Win32.WM_USER + 11
    TTM_UPDATETIPTEXT = Win32.WM_USER + 12

    TTM_ENUMTOOLS = Win32.WM_USER + 14
    TTM_GETCURRENTTOOL = Win32.WM_USER + 15

    TTM_TRACKACTIVATE = Win32.WM_USER + 17
    TTM_TRACKPOSITION = Win32.WM_USER + 18

    TTM_SETTIPBKCOLOR = Win32.WM_USER + 19
    TTM_SETTIPTEXTCOLOR = Win32.WM_USER + 20
    TTM_GETDELAYTIME = Win32.WM_USER + 21
    TTM_GETTIPBKCOLOR = Win32.WM_USER + 22
    TTM_GETTIPTEXTCOLOR = Win32.WM_USER + 23

    TTM_SETMAXTIPWIDTH = Win32.WM_USER + 24
    TTM_GETMAXTIPWIDTH = Win32.WM_USER + 25
    TTM_SETMARGIN = Win32.WM_USER + 26
    TTM_GETMARGIN = Win32.WM_USER + 27
    TTM_POP = Win32.WM_USER + 28
    TTM_UPDATE = Win32.WM_USER + 29
End Enum


''' <summary>
''' Tooltip notification codes count downward from TTN_FIRST (-520) toward TTN_LAST (-549), so
''' TTN_SHOW is -521 and TTN_POP is -522.
''' </summary>
Public Enum TT_Notifications
    ''TOOLTIP RETURN NOTIFICATION DEFINES**************************************************************
    TTN_FIRST = -520&
    TTN_LAST = -549&

    TTN_NEEDTEXT = TTN_FIRST
    TTN_SHOW = TTN_FIRST - 1
    TTN_POP = TTN_FIRST - 2
End Enum

''' <summary>
''' Each value is a single bit, meant to be combined with Or into TOOLINFO.uFlags.
''' </summary>
Public Enum TT_Flags
    ''TOOLTIP STYLEFLAGS DEFINES***********************************************************************
    TTF_IDISHWND = &H1
    TTF_CENTERTIP = &H2
    TTF_RTLREADING = &H4
    TTF_SUBCLASS = &H10
    TTF_TRACK = &H20
    TTF_ABSOLUTE = &H80
    TTF_TRANSPARENT = &H100
    TTF_DI_SETITEM = &H8000 ' valid only on the TTN_NEEDTEXT notification

End Enum

'TOOLINFO
Public Structure TOOLINFO
    ''' <summary>
    ''' Holds the byte size of TOOLINFO, which Win32 tooltip messages expect to be filled in before
    ''' the call.
    ''' </summary>
    Public cbSize As Integer
    Public uFlags As TT_Flags
    Public hWnd As Integer
    Public uId As Integer
    ''' <summary>
    ''' Uses RECTS, which has the same four Integer fields as RECT.
    ''' </summary>
    Public RECTS As RECTS
    Public hinst As Integer
    Public lpszText As String
    Public lParam As Integer
End Structure

''' <summary>
''' Selects which tooltip delay TTM_SETDELAYTIME or TTM_GETDELAYTIME acts on.
''' </summary>
Public Enum TT_DelayTime
    'Tooltip TimeConstants***************************************************************************
    TTDT_AUTOMATIC = 0
    TTDT_RESHOW = 1
    TTDT_AUTOPOP = 2
    TTDT_INITIAL = 3
End Enum

Public Structure RECTS
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
End Structure

Public Structure POINTAPI
    Public X As Integer
    Public Y As Integer
End Structure

''' <summary>
''' Mirrors the Win32 MSG layout, with the cursor position nested as a POINTAPI.
''' </summary>
Public Structure MSG
    Public hWnd As Integer
    Public message As Integer
    Public wParam As Integer
    Public lParam As Integer
    Public time As Integer
    Public pt As POINTAPI
End Structure

''' <summary>
''' Field order and widths follow Win32 STARTUPINFO: wShowWindow and cbReserved2 are 16-bit Short,
''' and the other fields are 32-bit Integer or String.
''' </summary>
Public Structure STARTUPINFO
    Public cb As Integer
    Public lpReserved As String
    Public lpDesktop As String
    Public lpTitle As String
    Public dwX As Integer
    Public dwY As Integer
    Public dwXSize As Integer
    Public dwYSize As Integer
    Public dwXCountChars As Integer
    Public dwYCountChars As Integer
    Public dwFillAttribute As Integer
    Public dwFlags As Integer
    Public wShowWindow As Short
    Public cbReserved2 As Short
    Public lpReserved2 As Integer
    Public hStdInput As Integer
    Public hStdOutput As Integer
    Public hStdError As Integer
End Structure

Public Structure PROCESS_INFORMATION
    Public hProcess As Integer
    Public hThread As Integer
    Public dwProcessID As Integer
    Public dwThreadID As Integer
End Structure

'31/12/2012 EMPDES 211 - Desdobramento Mobilidade.
Public Enum eTipoMovimentacao
    ''' <summary>
    ''' No member is zero, so an unassigned eTipoMovimentacao holds 0, which matches no name.
    ''' </summary>
    eMovimentacaoTodas = 1
    eMovimentacaoContabil = 2
    eMovimentacaoContaCorrente = 3
End Enum

Public Enum eStatusOBE
    ''' <summary>
    ''' eNaoUtilizar is 0, so it is also the value of an unassigned eStatusOBE.
    ''' </summary>
    eNaoUtilizar = 0
    eEmElaboracao = 1
    eEmitida = 2
End Enum

Public Enum eTipoBoletoCobrancaBanestes
    eBoletoCobrancaNaoUtiliza = 0
    eBoletoCobrancaSemBarras = 1
    eBoletoCobrancaComBarras = 2
End Enum

Public Enum enuAnexosTipoGeracao
    eGeracaoTela = 1
    eGeracaoXML = 2
    eGeracaoPDF = 3
    eGeracaoSIOPE = 4
    eGeracaoContainer = 5
    ''' <summary>
    ''' agRGF_IA shares the value 6 with eGeracaoIA, so the two names compare equal, and converting
    ''' 6 back to text may yield either name.
    ''' </summary>
    eGeracaoIA = 6
    ' The IA container generation, as RREO annex 12 (health) names it
    agRGF_IA = eGeracaoIA
End Enum

Public Enum enuAgrupaDespesa
    AgrupaFuncao = 1
    AgrupaCategoria
    AgrupaDestinacao
End Enum

Public Enum TpVinculo
    porFonte = 1
    PorCodAplicacao = 2
End Enum

Public Enum eTipoAgrupamentoQuadroSuperavitDeficit
    eFonteRecurso = 1
    eGrupoFonteRecurso = 2
    eAplicacao = 3
    eGrupoAplicacao = 4
End Enum

''' <summary>
''' Values run from 1 to 10 in Despesa/Receita pairs, so odd values are Despesa and even values are
''' Receita; for example, Siops_MSC_Receita is 10.
''' </summary>
Public Enum TipoOrigemNatureza
    Siope_Despesa = 1
    Siope_Receita
    Siconfi_Despesa
    Siconfi_Receita
    Siops_Despesa
    Siops_Receita
    Sigfis_Despesa
    Sigfis_Receita
    Siops_MSC_Despesa
    Siops_MSC_Receita
End Enum

Public Enum TipoConsultaContaBancaria
    ContaBancaria = 1
    ContaContabil
    ProdutoFinanceiro
End Enum

''' <summary>
''' Tipo Ingresso
''' </summary>
''' <history>
''' Date        Comentário
''' 03/10/2017  Ajuste para os coamndo solicitado no tasck 34008
''' </history>
Public Enum Ingresso

    '-- INVESTIMENTOS
    INVEST_Alienacao_Bens = 1
    ''' <summary>
    ''' Implicit numbering continues across the group comments, so the INVEST_ members are 1–3 and
    ''' the FINAN_ members are 4–7.
    ''' </summary>
    INVEST_Amortizacao_Emprestimos
    INVEST_Outros_Ingressos

    '-- FINANCIAMENTOS
    FINAN_Operacao_Credito
    FINAN_Integralizacao_Capital
    FINAN_TransferenciaCapital
    FINAN_Outros_Ingressos


End Enum

''' <summary>
''' With no explicit start, the values are 0–3.
''' </summary>
Public Enum Receitas_Saude

    Transferencias_do_SUS_Uniao
    Transferencias_do_SUS_Estados
    Transferencias_do_SUS_Municipio
    OperacoesCreditodaSaude

End Enum

''' <summary>
''' Five taxes take four consecutive slots each (base, Multas, Divida, MultasDivida), from IPTU at
''' 0–3 up to ITR at 16–19; FPM_Alinea_b is 20 and IOFOuro is 28.
''' </summary>
Public Enum Receitas_Ensino
    'Base de Calculo da Aplicação
    '-- IMPOSTOS DE TRANSFERENCIA CONSTITUCIONAL
    IPTU = 0
    IPTU_Multas
    IPTU_Divida
    IPTU_MultasDivida
    ITBI
    ITBI_Multas
    ITBI_Divida
    ITBI_MultasDivida
    ISS
    ISS_Multas
    ISS_Divida
    ISS_MultasDivida
    IRRF
    IRRF_Multas
    IRRF_Divida
    IRRF_MultasDivida
    ITR
    ITR_Multas
    ITR_Divida
    ITR_MultasDivida
    FPM_Alinea_b
    FPM_Alinea_d
    FPM_Alinea_e
    ICMS
    ICMSDesoneracao
    IPI
    ITR_CotaParte
    IPVA
    IOFOuro
End Enum

'Descrição: Quadro superavit/deficit da LDO e PCA
Public Enum eGrupoDestinacaoPCA
    ''' <summary>
    ''' Values are explicit and non-contiguous, so each member has to keep its own number.
    ''' </summary>
    eReceitaOrdinaria = 201
    eReceitaVinculada = 203
    eRecursosVinculadosAEducacao = 241
    eRecursosVinculadosASaude = 242
    eRecursosVinculadosAPrevidenciaSocial = 243
    eRecursosVinculadosASeguridadeSocial = 244
    eOutrasDestinacoesDeRecursos = 245
End Enum

Public Structure TypDadosLDO
    Public DtAnoReferencia As Short
    Public Descricao As String
    Public Resumo As String
End Structure

Public Enum eFuncionalidadeFormatador
    FormataAnexo = 1
    FormataRegra
End Enum

Public Enum eSituacaoProgramaDeGoverno
    EmAndamento = 1
    Paralisado = 2
    Concluido = 3
End Enum
