Imports System.Reflection

' 125 was built with the program's common modules (modGPCPLIBINT, modNULO, ... are Friend): it sees them.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("TorravoPayroll")>

''' <summary>
''' The GP's way into 125 (Torravo.Payroll, TorravoPayroll.dll beside the program): the creation and
''' upgrades of the GP's databases. 125 is built on the program (it uses modComum's globals and
''' routines), so the program reaches it at run time: each routine below calls the routine of the
''' same name in 125's module, loading the library the first time, as clsGPCustomizacao loads
''' GPCustom.dll. What the routine throws reaches the caller as it was thrown.
''' </summary>
Public Module modVERSAO

    Private glfPayroll As Assembly

    ''' <summary>125's type parNome (module or class of Torravo.Payroll).</summary>
    Friend Function TipoPayroll(ByVal parNome As String) As Type
        If glfPayroll Is Nothing Then glfPayroll = Assembly.Load("TorravoPayroll")
        Return glfPayroll.GetType("Torravo.Payroll." & parNome, True)
    End Function

    ''' <summary>Calls parRotina of 125's parTipo on parObjeto (Nothing: a module's or shared routine).</summary>
    Friend Function ChamaPayroll(ByVal parTipo As Type, ByVal parObjeto As Object, ByVal parRotina As String, ParamArray parArgumentos() As Object) As Object
        Try
            Return parTipo.InvokeMember(parRotina, BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static Or BindingFlags.Instance, Nothing, parObjeto, parArgumentos)
        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    Private Function ChamaModulo(ByVal parModulo As String, ByVal parRotina As String, ParamArray parArgumentos() As Object) As Object
        Return ChamaPayroll(TipoPayroll(parModulo), Nothing, parRotina, parArgumentos)
    End Function

    Public Sub AtualizaVersao(ByVal parProcessamento As clsJanelaProgresso, ByVal parMdiPrincipal As VB6Form)
        ChamaModulo("modVERSAO", "AtualizaVersao", parProcessamento, parMdiPrincipal)
    End Sub

    Public Function TemEmpresaDesatualizada() As Boolean
        Return CBool(ChamaModulo("modVERSAO", "TemEmpresaDesatualizada"))
    End Function

    Public Sub CriarCamposVersaoBancoTodasEmpresas()
        ChamaModulo("modVERSAO", "CriarCamposVersaoBancoTodasEmpresas")
    End Sub

    Public Sub AtualizaEmpresasComReleaseAtual()
        ChamaModulo("modVERSAO", "AtualizaEmpresasComReleaseAtual")
    End Sub

    Public Function AtualizouVerbas() As Boolean
        Return CBool(ChamaModulo("modVERSAO", "AtualizouVerbas"))
    End Function

    Public Function GravouVerbasOK() As Boolean
        Return CBool(ChamaModulo("modVERSAO", "GravouVerbasOK"))
    End Function

    Public Sub ModelosComprovanteRendimentosPadrao(ByVal parModelo As String, ByVal parAnoModelo As Short)
        ChamaModulo("modVERSAO", "ModelosComprovanteRendimentosPadrao", parModelo, parAnoModelo)
    End Sub

    Public Sub Atualiza_TCE_Versao()
        ChamaModulo("modTCEVersao", "Atualiza_TCE_Versao")
    End Sub

    Public Sub CargaInicialSC()
        ChamaModulo("modTCEVersao", "CargaInicialSC")
    End Sub

    Public Sub Verifica_Tabelas_Anexadas_TodasEmpresas(ByVal parMostraProcessamento As clsJanelaProgresso, Optional ByVal parMdiPrincipal As IWin32Window = Nothing)
        ChamaModulo("modINICIO", "Verifica_Tabelas_Anexadas_TodasEmpresas", parMostraProcessamento, parMdiPrincipal)
    End Sub

    Public Sub Verifica_Tabelas_Anexadas(ByVal parMostraProcessamento As clsJanelaProgresso, Optional ByVal parMdiPrincipal As IWin32Window = Nothing, Optional ByVal parIncrementarSubProcesso As Boolean = True)
        ChamaModulo("modINICIO", "Verifica_Tabelas_Anexadas", parMostraProcessamento, parMdiPrincipal, parIncrementarSubProcesso)
    End Sub

    Public Sub Verifica_Tabelas_Anexadas_eSocial_PortaServidor_TodasEmpresas()
        ChamaModulo("modINICIO", "Verifica_Tabelas_Anexadas_eSocial_PortaServidor_TodasEmpresas")
    End Sub

End Module

''' <summary>
''' 125's modTCEVersao as the program names it (modTCEVersao.RetornaSiglaUFEmpresa): a class, not a
''' module, so that its RetornaSiglaUFEmpresa does not stand beside modGPLIB's for the program's
''' unqualified callers.
''' </summary>
Public NotInheritable Class modTCEVersao

    Private Sub New()
    End Sub

    Public Shared Function RetornaSiglaUFEmpresa() As String
        Return CStr(ChamaPayroll(TipoPayroll("modTCEVersao"), Nothing, "RetornaSiglaUFEmpresa"))
    End Function

End Class

''' <summary>125's release engine (Torravo.Payroll.clsAtualizacao), for the program's callers.</summary>
Public Class clsAtualizacao

    Private ReadOnly glfAtualizacao As Object = Activator.CreateInstance(TipoPayroll("clsAtualizacao"))

    Public Function UltimaSequenciaHomologacao() As Integer
        Return CInt(ChamaPayroll(glfAtualizacao.GetType(), glfAtualizacao, "UltimaSequenciaHomologacao"))
    End Function

    Public Shared Sub SetarAtualizacaoTce(ByVal parAtualizou As Boolean)
        ChamaPayroll(TipoPayroll("clsAtualizacao"), Nothing, "SetarAtualizacaoTce", parAtualizou)
    End Sub

End Class
