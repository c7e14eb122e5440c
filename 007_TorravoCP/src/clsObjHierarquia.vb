' Holds two database containers, one for a parent-child hierarchy table and one for the data table
' its nodes refer to. The constructor creates both containers and blanks every name field.
' Inicializar must then be called to choose table names, key fields and ordering for a hierarchy
' type. It then opens both containers against the SIAFI bank with the accounts-payable system
' parameter.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Public Class clsObjHierarquia

    Private glfHierarquia As clsContainerDB
    Private glfDados As clsContainerDB
    Private glfCamposChaveHierarquia As String
    Private glfCampoChaveDados As String
    Private glfCampoOrder As String
    Private glfCampoChaveHierarquia As String
    Private glfCampoChaveHierarquiaPai As String
    Private glfNomeTabelaHierarquia As String
    Private glfNomeTabelaDados As String
    Private glfCampoBusca As String
    Private glfTipoSelecionado As enuTabelaHierarquia
    Public Sub New()
        MyBase.New()
        glfHierarquia = New clsContainerDB
        glfDados = New clsContainerDB
        glfCamposChaveHierarquia = ""
        glfCampoChaveDados = ""
        glfCampoOrder = ""
        glfCampoChaveHierarquia = ""
        glfCampoChaveHierarquiaPai = ""
        glfNomeTabelaHierarquia = ""
        glfNomeTabelaDados = ""
        glfCampoBusca = ""
    End Sub
    ''' <summary>
    ''' Only two enum values are handled; any other value leaves the table and key names as the
    ''' constructor or an earlier call set them, and the containers are still initialized with those
    ''' names.
    ''' </summary>
    Public Sub Inicializar(ByVal parTipo As enuTabelaHierarquia)
        Select Case parTipo
            Case enuTabelaHierarquia.enuHEstruturaNatReceita
                glfNomeTabelaHierarquia = "PPAHierarquiaNaturezaReceitaNivel"
                glfNomeTabelaDados = "PPANaturezaReceitaNivel"
                glfCampoBusca = "idNaturezaReceitaVigencia"
                glfCamposChaveHierarquia = "idNaturezaReceitaNivel,idNaturezaReceitaNivelPai"
                glfCampoChaveDados = "idNaturezaReceitaNivel"
                glfCampoOrder = "nrNivel"
                glfCampoChaveHierarquia = "idNaturezaReceitaNivel"
                glfCampoChaveHierarquiaPai = "idNaturezaReceitaNivelPai"
            Case enuTabelaHierarquia.enuHNaturezaReceita
                glfNomeTabelaHierarquia = "PPAHierarquiaNaturezaReceita"
                glfNomeTabelaDados = "PPANaturezaReceita"
                glfCampoBusca = "idNaturezaReceita"
                glfCamposChaveHierarquia = "idNaturezaReceita,idNaturezaReceitaPai"
                glfCampoChaveDados = "idNaturezaReceita"
                glfCampoOrder = "nrNivel"
                glfCampoChaveHierarquia = "idNaturezaReceitaNivel"
                glfCampoChaveHierarquiaPai = "idNaturezaReceitaNivelPai"
        End Select
        ' The requested type is recorded even when no Case matched.
        glfTipoSelecionado = parTipo
        glfHierarquia.Inicializar(glfNomeTabelaHierarquia, enuBancoFinanceira.SIAFI, SULibrary.TipoParametro.tpPARAMETRO_SISTEMA_CONTAS_PAGAR)
        ' Hierarchy rows are keyed by node and parent together, for example idNaturezaReceita plus
        ' idNaturezaReceitaPai, while the data container uses only the node key.
        glfHierarquia.CamposChave = glfCamposChaveHierarquia
        glfDados.Inicializar(glfNomeTabelaDados, enuBancoFinanceira.SIAFI, SULibrary.TipoParametro.tpPARAMETRO_SISTEMA_CONTAS_PAGAR)
        glfDados.CamposChave = glfCampoChaveDados
    End Sub
End Class
