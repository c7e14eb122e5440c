' Provides a COM-visible entry point for toolbar-button customization. Inicializa stores the user
' and module and sets up the DLL's shared parameters and database handles. The other methods pass
' those stored values on to the personalization service, the DAO and the customization form, so
' Inicializa has to be called first.
Imports GARMETIX.Financeira.Dominio

<System.Runtime.InteropServices.ProgId("CPGeral.clsPersonalizaBarraBotao"), VBLibrary.VB6Annotation(GlobalClass:=True), VBLibrary.VB6Object("CPGeral.clsPersonalizaBarraBotao")> _
Public Class clsPersonalizaBarraBotao
    Dim objIAGlobals As clsIAGlobals
    Dim glfUsuario As Short
    Dim glfModulo As enumModulo

    Public Function Inicializa(parReleaseSistema As Double, parUsuario As Short, parModulo As Short, parCaminhoINI As String, parDataBaseCP As VBLibrary.DAODatabase, parDataBaseST As VBLibrary.DAODatabase, parDataBaseOR As VBLibrary.DAODatabase, parDataBaseTC As VBLibrary.DAODatabase, parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePA As VBLibrary.DAODatabase, Optional parDataBaseIA As VBLibrary.DAODatabase = Nothing) As Boolean
        'Inicializa CPGeral
        objIAGlobals = New clsIAGlobals

        ' User and module are stored even when the parameter setup below fails.
        glfUsuario = parUsuario
        glfModulo = parModulo

        ' True only when the DLL parameters and databases were set up; otherwise the result stays
        ' at its default, False.
        If modValidacoesDLL.fugInicializaParametrosDLL(parReleaseSistema, parCaminhoINI, _
                modFuncoesGerais.fugObterSistemaModulo(parModulo), _
                objIAGlobals, _
                parDataBaseCP, parDataBaseST, parDataBaseOR, _
                parDataBaseTC, parDataBaseMvto, parDataBasePA, parDataBaseIA) Then
            Inicializa = True
        End If
    End Function

    Public Function GravaBarraBotoes(parConfiguracoes As SULibrary.clsContainer) As Boolean
        
        ' Any error jumps to L0 and leaves the result False.
        On Error GoTo L0
        Dim lclsPersonalizaServico As clsPersonalizaBarraBotaoServico = New clsPersonalizaBarraBotaoServico With {
                .Modulo = glfModulo,
                .Usuario = glfUsuario
        }
        If lclsPersonalizaServico.GravaBarraBotoes(parConfiguracoes) Then
            GravaBarraBotoes = True
        End If
L0:
    End Function

    Public Function CarregaConfiguracoesUsuario(ByRef parConfiguracoes As SULibrary.clsContainer) As Boolean
        
        Dim clsPersonalizaDAO As clsPersonalizaBarraBotaoDAO = New clsPersonalizaBarraBotaoDAO
        If clsPersonalizaDAO.CarregaConfiguracoesUsuario(glfModulo, glfUsuario, parConfiguracoes) Then
            CarregaConfiguracoesUsuario = True
        End If
        
    End Function

    Public Function MostraTelaPersonalizacao(parTamanhoMDI As Integer) As Boolean
        
        ' The function's own result variable is handed to MostraTela, together with the stored
        ' module and user. The form is unloaded once the call returns.
        frmPersonalizaBarraBotoes.MostraTela(glfModulo, glfUsuario, parTamanhoMDI, MostraTelaPersonalizacao)
        VBLibrary.VB6Methods.Unload6(frmPersonalizaBarraBotoes)
        
    End Function
End Class
