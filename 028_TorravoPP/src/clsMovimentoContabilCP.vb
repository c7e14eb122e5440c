' Holds one accounting entry, posts it through a clsEngrenagemPP and records it in
' MOVIMENTOCONTABILCP. Callers set the properties and Engrenagem, then call ExecutaLancamento.
' That method hands the fields to Executar along with a message phrase and a history text, both
' built from the operation type. Grava does not depend on the engine: each call takes a new key
' and inserts a row, and it never updates an existing one. DtLancamento, CdClasseRed and the
' history complement reach only the engine, not the table.
Imports System.Data.SqlClient
Imports SULibrary
Imports SULibrary.modSUSQL
Imports [AS].Comum.modXLIB
Imports [AS].Comum.modTrataErrosCompat

Public Class clsMovimentoContabilCP
    Private glfChMovimento As Integer
    Private glfAnoExercicioContabil As Short
    Private glfCdUG As Integer
    Private glfCdTpOperacao As Short
    Private glfCdSubTpOperacao As Short
    Private glfCdEventoContabilCP As Short
    Private glfCdContaContabilDebito As Integer
    Private glfCdContaContabilCredito As Integer
    Private glfNrLancamentoContabilCP As Integer
    Private glfTpLancamentoContabil As Short
    Private glfVlLancamento As Double
    Private glfCdContaContabil As Integer
    Private glfNrProtocoloIdentificacao As String
    Private glfCdClasseRed As Integer
    Private glfDtLancamento As Date

    Private glfMenu
    ''' <summary>
    ''' Must be assigned through Engrenagem before ExecutaLancamento, which calls it without
    ''' checking for Nothing.
    ''' </summary>
    Private glfEngrenagem As clsEngrenagemPP
    ''' <summary>
    ''' Write-only from outside. It is read only when the history text is built, where it is
    ''' appended after "; ".
    ''' </summary>
    Private glfDsHistoricoComplemento As String

    Public Sub New()
        glfChMovimento = 0
        glfCdContaContabilDebito = 0
        glfCdContaContabilCredito = 0
        glfNrLancamentoContabilCP = 0
        glfCdContaContabil = 0
        glfNrProtocoloIdentificacao = Nothing
        glfDsHistoricoComplemento = ""
    End Sub

    ''' <summary>
    ''' Only stores the value; there is no getter.
    ''' </summary>
    Public WriteOnly Property menu() As Object
        Set(ByVal vNewValue As Object)
            glfMenu = vNewValue
        End Set
    End Property

    Public Property ChMovimento() As Integer
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal vNewValue As Integer)
            glfChMovimento = vNewValue
        End Set
    End Property
    Public Property AnoExercicioContabil() As Short
        Get
            AnoExercicioContabil = glfAnoExercicioContabil
        End Get
        Set(ByVal vNewValue As Short)
            glfAnoExercicioContabil = vNewValue
        End Set
    End Property

    Public Property CdUG() As Integer
        Get
            CdUG = glfCdUG
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdUG = vNewValue
        End Set
    End Property

    Public Property CdTpOperacao() As Short
        Get
            CdTpOperacao = glfCdTpOperacao
        End Get
        Set(ByVal vNewValue As Short)
            glfCdTpOperacao = vNewValue
        End Set
    End Property

    Public Property CdSubTpOperacao() As Short
        Get
            CdSubTpOperacao = glfCdSubTpOperacao
        End Get
        Set(ByVal vNewValue As Short)
            glfCdSubTpOperacao = vNewValue
        End Set
    End Property

    Public Property CdEventoContabilCP() As Short
        Get
            CdEventoContabilCP = glfCdEventoContabilCP
        End Get
        Set(ByVal vNewValue As Short)
            glfCdEventoContabilCP = vNewValue
        End Set
    End Property

    Public Property CdContaContabilDebito() As Integer
        Get
            CdContaContabilDebito = glfCdContaContabilDebito
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdContaContabilDebito = vNewValue
        End Set
    End Property

    Public Property CdContaContabilCredito() As Integer
        Get
            CdContaContabilCredito = glfCdContaContabilCredito
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdContaContabilCredito = vNewValue
        End Set
    End Property

    Public Property NrLancamentoContabilCP() As Integer
        Get
            NrLancamentoContabilCP = glfNrLancamentoContabilCP
        End Get
        Set(ByVal vNewValue As Integer)
            glfNrLancamentoContabilCP = vNewValue
        End Set
    End Property

    Public Property TpLancamentoContabil() As Short
        Get
            TpLancamentoContabil = glfTpLancamentoContabil
        End Get
        Set(ByVal vNewValue As Short)
            glfTpLancamentoContabil = vNewValue
        End Set
    End Property

    Public Property VlLancamento() As Double
        Get
            VlLancamento = glfVlLancamento
        End Get
        Set(ByVal vNewValue As Double)
            glfVlLancamento = vNewValue
        End Set
    End Property

    Public Property CdContaContabil() As Integer
        Get
            CdContaContabil = glfCdContaContabil
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdContaContabil = vNewValue
        End Set
    End Property

    Public Property NrProtocoloIdentificacao() As String
        Get
            NrProtocoloIdentificacao = glfNrProtocoloIdentificacao
        End Get
        Set(ByVal vNewValue As String)
            glfNrProtocoloIdentificacao = vNewValue
        End Set
    End Property

    Public WriteOnly Property DsHistoricoComplemento() As String
        Set(ByVal vNewValue As String)
            glfDsHistoricoComplemento = vNewValue
        End Set
    End Property

    Public Property CdClasseRed() As Integer
        Get
            CdClasseRed = glfCdClasseRed
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdClasseRed = vNewValue
        End Set
    End Property

    Public Property DtLancamento() As Date
        Get
            DtLancamento = glfDtLancamento
        End Get
        Set(ByVal vNewValue As Date)
            glfDtLancamento = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Engine used by ExecutaLancamento; assigning a new one replaces the one in use.
    ''' </summary>
    Public Property Engrenagem() As clsEngrenagemPP
        Get
            Engrenagem = glfEngrenagem
        End Get
        Set(ByVal value As clsEngrenagemPP)
            glfEngrenagem = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when Executar succeeds. Otherwise it copies the engine's MsgRetorno into
    ''' pMensagem and returns False; on success pMensagem is left as the caller passed it.
    ''' </summary>
    Public Function ExecutaLancamento(ByRef pMensagem As String) As Boolean
        Dim vRetorno As Boolean = False

        ' The message phrase and history are computed at call time from the current fields. The
        ' literal zeros are passed unchanged on every call.
        If Not glfEngrenagem.Executar(glfCdTpOperacao, glfCdSubTpOperacao, glfCdEventoContabilCP, _
                                        glfCdClasseRed, glfVlLancamento, glfDtLancamento, 0, _
                                        glfCdUG, glfNrLancamentoContabilCP, _
                                        glfNrProtocoloIdentificacao, RetornaCompMensagem, RetornaHistoricoLancamento, _
                                        glfCdContaContabil, 0, 0) Then
            pMensagem = glfEngrenagem.MsgRetorno
        Else
            vRetorno = True
        End If

        ExecutaLancamento = vRetorno
    End Function

    ''' <summary>
    ''' Builds the history from CdTpOperacao: 1 names an ingress and 2 a write-off. The sub-type
    ''' description is appended when the type object's Inicializa returns False. Example: operation
    ''' 2 with complement "X" gives "Tipo de Operação: Baixa; Tipo de Baixa: " followed by
    ''' DsTpBaixa, then "; X". Any other operation code yields just "; " followed by the complement.
    ''' </summary>
    Private Function RetornaHistoricoLancamento() As String
        Dim vRetorno As String = ""

        Select Case glfCdTpOperacao
            Case 1
                Dim objTipoIngresso As New clsTipoIngresso
                vRetorno = "Tipo de Operação: Ingresso"
                If objTipoIngresso.Inicializa(glfCdSubTpOperacao) = False Then
                    vRetorno = vRetorno & "; Tipo de Ingresso: " & objTipoIngresso.DsTpIngresso
                End If
            Case 2
                Dim objTipoBaixa As New clsTipoBaixa
                vRetorno = "Tipo de Operação: Baixa"
                If objTipoBaixa.Inicializa(glfCdSubTpOperacao) = False Then
                    vRetorno = vRetorno & "; Tipo de Baixa: " & objTipoBaixa.DsTpBaixa
                End If
        End Select
        vRetorno = vRetorno & "; " & glfDsHistoricoComplemento
        RetornaHistoricoLancamento = vRetorno
    End Function

    ''' <summary>
    ''' Returns a phrase for operations 1 and 2. For any other code no assignment runs, so the
    ''' function returns Nothing.
    ''' </summary>
    Private Function RetornaCompMensagem() As String
        Select Case glfCdTpOperacao
            Case 1
                RetornaCompMensagem = "do ingresso do item"
            Case 2
                RetornaCompMensagem = "da baixa do item"
        End Select
    End Function

    ''' <summary>
    ''' Always inserts. The key is replaced by a fresh value on every call, so calling twice writes
    ''' two rows and ChMovimento then holds the second key.
    ''' </summary>
    Public Function Grava() As Boolean
        Dim vRetorno As Boolean = False
        Dim SQL As String = vbNullString         'Agrega os comandos SQL

        Try
            SQL = SQL & " INSERT INTO MOVIMENTOCONTABILCP("
            SQL = SQL & " ChMovimento,"
            ' The key is taken while the column list is being built, before the VALUES part reads
            ' glfChMovimento.
            glfChMovimento = funProcuraProximoMvt("MOVIMENTOCONTABILCP", "chMovimento", False)
            SQL = SQL & " AnoExercicioContabil,"
            SQL = SQL & " CdUG,"
            SQL = SQL & " CdTpOperacao,"
            SQL = SQL & " CdSubTpOperacao,"
            SQL = SQL & " CdEventoContabilCP,"
            SQL = SQL & " CdContaContabilDebito,"
            SQL = SQL & " CdContaContabilCredito,"
            SQL = SQL & " NrLancamentoContabilCP,"
            SQL = SQL & " TpLancamentoContabil,"
            SQL = SQL & " VlLancamento,"
            SQL = SQL & " CdContaContabil,"
            SQL = SQL & " NrProtocoloIdentificacao)"
            SQL = SQL & " VALUES ("
            SQL = SQL & glfChMovimento & ","
            SQL = SQL & glfAnoExercicioContabil & ","
            SQL = SQL & glfCdUG & ","
            SQL = SQL & glfCdTpOperacao & ","
            SQL = SQL & glfCdSubTpOperacao & ","
            SQL = SQL & glfCdEventoContabilCP & ","
            SQL = SQL & glfCdContaContabilDebito & ","
            SQL = SQL & glfCdContaContabilCredito & ","
            SQL = SQL & glfNrLancamentoContabilCP & ","
            SQL = SQL & glfTpLancamentoContabil & ","
            ' Only the amount and the protocol go through fugAjustaCampoSQL; the other fields are
            ' numbers concatenated as digits.
            SQL = SQL & fugAjustaCampoSQL(glfVlLancamento, enuContainerDataType.cdtNumerico, False) & ","
            SQL = SQL & glfCdContaContabil & ","
            SQL = SQL & fugAjustaCampoSQL(glfNrProtocoloIdentificacao, enuContainerDataType.cdtTexto, False) & ") "

            ' A failed statement skips to DeuErro and returns False. An exception is shown through
            ' ExibeException and also returns False.
            If Not supExecutaSQL(SQL, 0, Nothing) Then
                vRetorno = False
                GoTo DeuErro
            End If

            vRetorno = True
        Catch ex As Exception
            ExibeException(Nothing)
            vRetorno = False
        End Try
DeuErro:
        Grava = vRetorno
    End Function
End Class
