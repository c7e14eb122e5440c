' Holds state for eSocial layout routines: a report service for critiques and a container of error
' messages. The constructor defines the container's single "item" field, which AdicionaErro needs
' before it can insert rows.
Imports GP.DAO
Imports SULibrary
Imports SULibrary.modSULIB

Friend Class clseSocialLayoutUtil

#Region "Propriedades"

    ''' <summary>
    ''' Created with the Stimulsoft-based implementation and exposed through RelatorioCritica.
    ''' </summary>
    Private glfRelatorio As clsRelatorioService = New clsRelatorioStimulsoftService

    Private glfInterop As Object

    Dim glfListaErros As New clsContainer
    Private glfcdEmpresaAgrupadora As Int16

    Private glfNomeDBAgrupadora As String = ""

    Private glfEmpresasProcessar As clsContainer

    Private glfIDAnterior As String = ""

    Private glfIDSequencia As Int16

#End Region

#Region "Propriedades"

    Private glfForceHearder As Boolean

    Public Property ForceHearder As Boolean
        Get
            Return glfForceHearder
        End Get
        Set(value As Boolean)
            glfForceHearder = value
        End Set
    End Property

    Public ReadOnly Property RelatorioCritica As clsRelatorioService
        Get
            Return glfRelatorio
        End Get
    End Property

#Region "Lista de Erros"

    Public Sub AdicionaErro(pMensagem As String)
        ' Blank or whitespace-only messages are dropped, so the list holds only text.
        If Trim(pMensagem) = "" Then Exit Sub
        ' Insert adds a row, and the next line fills its item field.
        glfListaErros.Insert()
        glfListaErros.Fields("item").AsString = pMensagem
    End Sub

    Public ReadOnly Property listaErros As clsContainer
        Get
            Return glfListaErros
        End Get
    End Property

#End Region

#End Region

    Private Sub Class_Initialize_VB6()

        Call glfListaErros.AddField("item", enuContainerDataType.STRING)

    End Sub

    Public Sub New()

        Class_Initialize_VB6()
    End Sub

End Class
