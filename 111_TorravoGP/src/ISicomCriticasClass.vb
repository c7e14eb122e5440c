' Implements ISicomCriticas with members whose bodies are empty. As written, each Short property
' returns 0, Container returns Nothing, each Boolean function returns False and each Sub does
' nothing. Besides the interface members, it declares three more layout properties and private
' helpers for organ, responsible, competence, cargo and verba setup checks and for CPF lookups,
' which only this class can call. Code holding only an ISicomCriticas reference reaches the
' interface members but not CONSID, COMPETENCIA or VERBAS.
Imports SULibrary
Imports VBLibrary

Class ISicomCriticasClass
    Implements ISicomCriticas

    Public ReadOnly Property Container As clsContainer Implements ISicomCriticas.Container
        Get

        End Get
    End Property
    Public ReadOnly Property IDE As Short Implements ISicomCriticas.IDE
        Get

        End Get
    End Property
    Public ReadOnly Property PESSOA As Short Implements ISicomCriticas.PESSOA
        Get

        End Get
    End Property
    Public ReadOnly Property TEREM As Short Implements ISicomCriticas.TEREM
        Get

        End Get
    End Property
    Public ReadOnly Property FLPGO As Short Implements ISicomCriticas.FLPGO
        Get

        End Get
    End Property
    Public ReadOnly Property RESPINF As Short Implements ISicomCriticas.RESPINF
        Get

        End Get
    End Property
    ''' <summary>
    ''' Not part of ISicomCriticas, so callers must hold an ISicomCriticasClass reference to read
    ''' it; COMPETENCIA and VERBAS below are the same.
    ''' </summary>
    Public ReadOnly Property CONSID As Short
        Get

        End Get
    End Property
    Public ReadOnly Property COMPETENCIA As Short
        Get

        End Get
    End Property
    Public ReadOnly Property VERBAS As Short
        Get

        End Get
    End Property
    Public ReadOnly Property VIAP As Short Implements ISicomCriticas.VIAP
        Get

        End Get
    End Property
    Public ReadOnly Property AFAST As Short Implements ISicomCriticas.AFAST
        Get

        End Get
    End Property
    ''' <summary>
    ''' Empty, so nothing is set up before findings are added.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa

    End Sub

    Public Sub AdicionarCriticaImpeditiva(parCdLayout As Short, parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva

    End Sub

    Public Sub AdicionarCritica(parCdLayout As Short, identificador As Object, parnmCampo As String, parMemCritica As String) Implements ISicomCriticas.AdicionarCritica

    End Sub
    ''' <summary>
    ''' Private and typed Object; with the empty body the result is Nothing for any parCdLayout.
    ''' </summary>
    Private Function BuscarNomeLayout(parCdLayout As Short) As Object

    End Function
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas

    End Function


    ''' <summary>
    ''' Its six optional verba strings default to empty text and share their names with those of
    ''' ValidarParametrizacaoVerbas, which takes them without the company and the final competence.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(parcdEmpresa As Integer, parDtCompetencia As String, parDtCompetenciaFinal As String, Optional parStringVerbasTCE As String = "", Optional parStringVerbasTCETODOS As String = "", Optional parStringVerbasFFCompetencia As String = "", Optional parStringVerbasDescontoTCE As String = "", Optional parStringVerbasDescontoTCETODOS As String = "", Optional parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias

    End Function
    Private Function ValidarParametrizacaoOrgao() As Boolean

    End Function


    ''' <summary>
    ''' Takes the competence range, both ends as strings, unlike the organ and competence checks,
    ''' which take no arguments.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(parDtCompetencia As String, parDtCompetenciaFinal As String) As Boolean

    End Function
    Private Function ValidarParametrizacaoCompetencia() As Boolean

    End Function

    ''' <summary>
    ''' Returns Short, not Boolean like the other ValidarParametrizacao helpers, so with the empty
    ''' body the result is 0.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbas(parDtCompetencia As String, Optional parStringVerbasTCE As String = "", Optional parStringVerbasTCETODOS As String = "", Optional parStringVerbasFFCompetencia As String = "", Optional parStringVerbasDescontoTCE As String = "", Optional parStringVerbasDescontoTCETODOS As String = "", Optional parStringVerbasDescontoFFCompetencia As String = "") As Short

    End Function
    Public Sub ValidarCamposIDE(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposIDE

    End Sub

    Public Sub ValidarCamposPESSOA(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA

    End Sub

    Public Sub ValidarCamposTEREM(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM

    End Sub

    Public Sub ValidarCamposFLPGO(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO

    End Sub

    Public Sub ValidarCamposRESPINF(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF

    End Sub

    ''' <summary>
    ''' All three parameters are ByRef, so a caller's variables for layout, field name and
    ''' identifier are open to change.
    ''' </summary>
    Private Function ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parnmCampo As String, ByRef parIdentificador As String) As Boolean

    End Function
    ''' <summary>
    ''' The layout number is ByRef as the interface requires; with the empty body the result is
    ''' False for every layout.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva

    End Function

    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica

    End Function

    Public Sub Finaliza() Implements ISicomCriticas.Finaliza

    End Sub

    Private Function ValidarParametrizacaoCargo(parDtCompetencia As String) As Boolean

    End Function


    ''' <summary>
    ''' Declared without ByVal, which VB takes as the default, so this matches the interface's ByVal
    ''' signature.
    ''' </summary>
    Public Sub ValidarCamposAFAST(Snpdados As clsContainer) Implements ISicomCriticas.ValidarCamposAFAST

    End Sub
End Class
