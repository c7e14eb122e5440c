''' <summary>
''' Represents one history entry for a bidding process. It gathers the entry's IDs, the user code
''' and name, date and time, reference year and month, and remittance sequences. The constructor
''' copies these values, then calls LoadAcao, which builds a clsDAO_Sicom_Acao_Modulo_Edital from
''' the action ID and keeps that ID alongside it. It also derives MesPorExtenso once from the month
''' through ConverteMesExtenso. IsAlteracaoProcesso reads the loaded action's Codigo. The other
''' members are plain properties. Their setters do not re-sync derived values: changing the action
''' ID does not reload Acao, and changing the month does not update MesPorExtenso.
''' </summary>
Public Class clsObj_Sicom_Historico_Modulo_Edital

    Private glfId As Integer

    ''' <summary>
    ''' Plain Integer here, whereas the matching DAO column is Integer?, so this object cannot
    ''' represent a missing module link as Nothing.
    ''' </summary>
    Private glfIdSicomModuloEdital As Integer

    Private glfIdProcessoLicitatorio As Integer

    Private glfIdTipoCadastroLicitacaoTce As Integer

    ''' <summary>
    ''' Kept as full objects rather than IDs, so the caller must build them before constructing the
    ''' entry.
    ''' </summary>
    Private glfEventoFuncionalidade As clsEventoFuncionalidade

    Private glfFuncionalidade As clsFuncionalidade

    Private glfCodigoUsuario As Integer

    ''' <summary>
    ''' Passed in by the caller. This class never derives it from CodigoUsuario.
    ''' </summary>
    Private glfNomeUsuario As String

    Private glfData As Date

    Private glfHora As String

    Private glfIdSicomAcaoModuloEdital As Integer

    Private glfExercicioReferencia As Int16

    Private glfMesReferencia As Int16

    Private glfMesPorExtenso As String

    Private glfSequenciaRemessa As Integer

    Private glfSequenciaRemessaExterna As String

    ''' <summary>
    ''' Filled by LoadAcao during construction. The public setter can replace it without changing
    ''' glfIdSicomAcaoModuloEdital, leaving the two out of step.
    ''' </summary>
    Private _Acao As clsDAO_Sicom_Acao_Modulo_Edital
    Public Property Acao As clsDAO_Sicom_Acao_Modulo_Edital
        Get
            Return _Acao
        End Get
        Set(value As clsDAO_Sicom_Acao_Modulo_Edital)
            _Acao = value
        End Set
    End Property


    ''' <summary>
    ''' True only when the loaded action's Codigo equals 3. Requires Acao to be non-Nothing,
    ''' otherwise reading this property throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property IsAlteracaoProcesso As Boolean
        Get
            Return (Acao.Codigo = 3)
        End Get

    End Property

    ''' <summary>
    ''' Fields are copied in parameter order except the action ID, which goes through LoadAcao.
    ''' glfMesReferencia must be assigned before ConverteMesExtenso runs, because the conversion
    ''' reads the field rather than the parameter.
    ''' </summary>
    Public Sub New(pId As Integer, pIdSicomModuloEdital As Integer, pIdProcessoLicitatorio As Integer, pIdTipoCadastroLicitacaoTce As Integer, pEventoFuncionalidade As clsEventoFuncionalidade, pFuncionalidade As clsFuncionalidade, pCodigoUsuario As Integer, pNomeUsuario As String, pData As Date, pHora As String, pIdSicomAcaoModuloEdital As Integer, pExercicioReferencia As Int16, pMesReferencia As Int16, pSequenciaRemessa As Int32, pSequenciaRemessaExterna As String)
        glfId = pId
        glfIdSicomModuloEdital = pIdSicomModuloEdital
        glfIdProcessoLicitatorio = pIdProcessoLicitatorio
        glfIdTipoCadastroLicitacaoTce = pIdTipoCadastroLicitacaoTce
        glfEventoFuncionalidade = pEventoFuncionalidade
        glfFuncionalidade = pFuncionalidade
        glfCodigoUsuario = pCodigoUsuario
        glfNomeUsuario = pNomeUsuario
        glfData = pData
        glfHora = pHora

        ' Builds a new action object for every history entry. Constructing many entries therefore
        ' builds as many action objects.
        LoadAcao(pIdSicomAcaoModuloEdital)
        glfExercicioReferencia = pExercicioReferencia
        glfMesReferencia = pMesReferencia
        ' Computed once here. For example, if MesReferencia is later changed from 3 to 4 through
        ' its setter, MesPorExtenso still holds the value derived from 3.
        glfMesPorExtenso = ConverteMesExtenso(glfMesReferencia)
        glfSequenciaRemessa = pSequenciaRemessa
        glfSequenciaRemessaExterna = pSequenciaRemessaExterna
    End Sub


    ''' <summary>
    ''' The single place where the action ID and the Acao object are set together.
    ''' </summary>
    Private Sub LoadAcao(id As Integer)
        glfIdSicomAcaoModuloEdital = id
        _Acao = New clsDAO_Sicom_Acao_Modulo_Edital(id)
    End Sub
    Public Property SequenciaRemessaExterna As String
        Get
            Return glfSequenciaRemessaExterna
        End Get
        Set(value As String)
            glfSequenciaRemessaExterna = value
        End Set
    End Property
    Public Property SequenciaRemessa As Integer
        Get
            Return glfSequenciaRemessa
        End Get
        Set(value As Integer)
            glfSequenciaRemessa = value
        End Set
    End Property

    ''' <summary>
    ''' Settable on its own, independently of MesReferencia.
    ''' </summary>
    Public Property MesPorExtenso As String
        Get
            Return glfMesPorExtenso
        End Get
        Set(value As String)
            glfMesPorExtenso = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not refresh MesPorExtenso.
    ''' </summary>
    Public Property MesReferencia As Int16
        Get
            Return glfMesReferencia
        End Get
        Set(value As Int16)
            glfMesReferencia = value
        End Set
    End Property
    Public Property ExercicioReferencia As Int16
        Get
            Return glfExercicioReferencia
        End Get
        Set(value As Int16)
            glfExercicioReferencia = value
        End Set
    End Property
    ''' <summary>
    ''' The setter changes only the stored ID. Acao and IsAlteracaoProcesso still reflect the action
    ''' loaded in the constructor.
    ''' </summary>
    Public Property IdSicomAcaoModuloEdital As Integer
        Get
            Return glfIdSicomAcaoModuloEdital
        End Get
        Set(value As Integer)
            glfIdSicomAcaoModuloEdital = value
        End Set
    End Property

    Public Property Hora As String
        Get
            Return glfHora
        End Get
        Set(value As String)
            glfHora = value
        End Set
    End Property

    Public Property Data As Date
        Get
            Return glfData
        End Get
        Set(value As Date)
            glfData = value
        End Set
    End Property

    Public Property NomeUsuario As String
        Get
            Return glfNomeUsuario
        End Get
        Set(value As String)
            glfNomeUsuario = value
        End Set
    End Property

    Public Property CodigoUsuario As Integer
        Get
            Return glfCodigoUsuario
        End Get
        Set(value As Integer)
            glfCodigoUsuario = value
        End Set
    End Property

    Public Property Funcionalidade As clsFuncionalidade
        Get
            Return glfFuncionalidade
        End Get
        Set(value As clsFuncionalidade)
            glfFuncionalidade = value
        End Set
    End Property

    Public Property EventoFuncionalidade As clsEventoFuncionalidade
        Get
            Return glfEventoFuncionalidade
        End Get
        Set(value As clsEventoFuncionalidade)
            glfEventoFuncionalidade = value
        End Set
    End Property
    ''' <summary>
    ''' Plain Integer, unlike the nullable column in the DAO.
    ''' </summary>
    Public Property IdTipoCadastroLicitacaoTce As Integer
        Get
            Return glfIdTipoCadastroLicitacaoTce
        End Get
        Set(value As Integer)
            glfIdTipoCadastroLicitacaoTce = value
        End Set
    End Property
    Public Property IdProcessoLicitatorio As Integer
        Get
            Return glfIdProcessoLicitatorio
        End Get
        Set(value As Integer)
            glfIdProcessoLicitatorio = value
        End Set
    End Property
    Public Property IdSicomModuloEdital As Integer
        Get
            Return glfIdSicomModuloEdital
        End Get
        Set(value As Integer)
            glfIdSicomModuloEdital = value
        End Set
    End Property

    ''' <summary>
    ''' The entry's row ID as given to the constructor. It is not looked up here.
    ''' </summary>
    Public Property Id As Integer
        Get
            Return glfId
        End Get
        Set(value As Integer)
            glfId = value
        End Set
    End Property
End Class
