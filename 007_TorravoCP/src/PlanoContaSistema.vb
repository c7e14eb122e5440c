' Wraps a PlanoConta record and exposes it to callers through the IPlanoContaNegocio interface.
' The interface members are private, and the public members simply delegate to them, so both
' access paths behave the same. The object also holds an optional link to a parent account.
' Inicializar loads the wrapped record for an effective date, and ToString builds a one-line
' summary that includes the parent's code when one is set.
Option Strict On
Option Explicit On

Imports Torravo.MyFrameWork
Imports Torravo.MyFrameWork.Util
Imports Torravo.MyFrameWork.Util.MathFunctions
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Contém os dados e metodos de PlanoContaSistema para acesso via aplicação
''' </summary>
Public Class PlanoContaSistema
    Implements IPlanoContaNegocio

    ''' <summary>
    ''' Created together with the object and never reassigned here, so planoConta always returns the
    ''' same instance.
    ''' </summary>
    Private glfPlanoContaBase As New PlanoConta
    ''' <summary>
    ''' Stays Nothing for a root account, and ToString checks for that before reading the parent.
    ''' </summary>
    Private glfPlanoContaPai As PlanoContaSistema

    Private ReadOnly Property IPlanoContaNegocio_planoConta As PlanoConta Implements IPlanoContaNegocio.planoConta
        Get
            Return glfPlanoContaBase
        End Get
    End Property

    Private Property IPlanoContaNegocio_PlanoContaPai As IPlanoContaNegocio Implements IPlanoContaNegocio.PlanoContaPai
        Get
            Return glfPlanoContaPai
        End Get
        Set(value As IPlanoContaNegocio)
            ' Nothing passes through unchanged, while an interface value of any other implementing
            ' type fails this cast at run time.
            glfPlanoContaPai = DirectCast(value, PlanoContaSistema)
        End Set
    End Property

    Private ReadOnly Property IPlanoContaNegocio_PlanoContaRelacionados As Collection Implements IPlanoContaNegocio.PlanoContaRelacionados
        Get
            Err.Raise(911, "PlanoContaSistema", "Método não implementado.")
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IPlanoContaNegocio_Relacionados_BaseOrigem As Collection Implements IPlanoContaNegocio.Relacionados_BaseOrigem
        Get
            Err.Raise(911, "PlanoContaSistema", "Método não implementado.")
            Return Nothing
        End Get
    End Property

    Private Function IPlanoContaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements IPlanoContaNegocio.Inicializar
        ' Any error raised by the wrapped Inicializar jumps to the label, so the function returns
        ' its default False instead of propagating the error.
        On Error GoTo Erro_Inicializar
        If Me.glfPlanoContaBase.Inicializar(parDataVigencia) Then
            IPlanoContaNegocio_Inicializar = True
        End If
Erro_Inicializar:
    End Function

    Public Function Inicializar(parDataVigencia As Date) As Boolean
        ' Delegates to the interface implementation so both entry points share the same error
        ' handling.
        Return IPlanoContaNegocio_Inicializar(parDataVigencia)
    End Function

    Public ReadOnly Property planoConta As PlanoConta
        Get
            Return IPlanoContaNegocio_planoConta
        End Get
    End Property

    Public Property PlanoContaPai As PlanoContaSistema
        Get
            ' The cast cannot fail, because the setter only ever stores a PlanoContaSistema or
            ' Nothing.
            Return DirectCast(IPlanoContaNegocio_PlanoContaPai, PlanoContaSistema)
        End Get
        Set(value As PlanoContaSistema)
            IPlanoContaNegocio_PlanoContaPai = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' PadLeft(20) right-aligns shorter descriptions, so "Caixa" becomes 15 spaces followed by
        ' "Caixa", while longer descriptions are kept whole.
        Dim lcRetorno As String = "PlanoContaSistema " & Me.glfPlanoContaBase.CodigoPlanoConta & " (ID:" & Me.glfPlanoContaBase.idPlanoConta.ToString() & ") " _
                                  & Me.glfPlanoContaBase.Descricao.PadLeft(20) & " Ult.Nivel " & Me.glfPlanoContaBase.EhUltimoNivel.ToString()

        If (Not Me.glfPlanoContaPai Is Nothing) Then
            lcRetorno = lcRetorno & " Pai (" & Me.glfPlanoContaPai.planoConta.CodigoPlanoConta & ")"
        End If

        Return lcRetorno
    End Function

    Public Function TipoRelacionamentoBaseOrigem(parIdPlanoContaSistema As Integer) As Short Implements IPlanoContaNegocio.TipoRelacionamentoBaseOrigem
        Err.Raise(911, "PlanoContaSistema", "Método não implementado.")
        Return 0
    End Function
End Class
