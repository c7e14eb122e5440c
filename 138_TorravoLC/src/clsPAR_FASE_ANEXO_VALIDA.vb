' Builds two lists of attachment types that are still missing. Types whose parameter is IMPEDITIVO
' go into the mandatory container and the rest into the optional one, each with code, document and
' phase columns. Presence is checked either against a container of contract or amendment
' attachments, or against the attachments saved for a process. The write-only properties configure
' the check, the constructor prepares both containers and Dispose releases them.
Option Explicit On


Imports SULibrary


Public Class clsPAR_FASE_ANEXO_VALIDA 
    Implements System.IDisposable 

	Private glfCdRoteiro As Int16
	Private glfCdFuncionalidade As Int16
	Private glfIdProcesso As Integer
	Private glfInContrato As Boolean = False
	Private glfNrTermoAditivo As Integer
	Private glfLista As Collection
	Private glfObrigatorios As New clsContainer
	Private glfOpcionais As New clsContainer

	Private glfAnexosContratoTA As clsContainer
	'CONSTANTES
	Private Const CONST_CD_TIPO_DOCUMENTO As String = "Código"
	''' <summary>
	''' These texts serve both as field names and as grid headings, and InicializaContainer and
	''' AddRegistroContainer both use them.
	''' </summary>
	Private Const CONST_DS_TIPO_DOCUMENTO As String = "Documento"
	Private Const CONST_DS_FASE_PROCESSO As String = "Fase"

    Public WriteOnly Property CdRoteiro() As Int16
        Set(ByVal value As Int16)
            glfCdRoteiro = value
        End Set
    End Property

    Public WriteOnly Property CdFuncionalidade() As Int16
        Set(ByVal value As Int16)
            glfCdFuncionalidade = value
        End Set
    End Property

    Public WriteOnly Property IdProcesso() As Integer
        Set(ByVal value As Integer)
            glfIdProcesso = value
        End Set
    End Property

    Public WriteOnly Property InContrato() As Boolean
        Set(ByVal value As Boolean)
            glfInContrato = value
        End Set
    End Property

    Public WriteOnly Property NrTermoAditivo() As Integer
        Set(ByVal value As Integer)
            glfNrTermoAditivo = value
        End Set
    End Property

    Public WriteOnly Property AnexosContratoTA() As clsContainer
        Set(ByVal value As clsContainer)
            glfAnexosContratoTA = value
        End Set
    End Property

    ''' <summary>
    ''' Defines the three columns, which must exist before AddRegistroContainer writes to the same
    ''' container; the constructor runs this for both containers.
    ''' </summary>
    Private Sub InicializaContainer(ByVal pContainer As clsContainer)
        pContainer.AddField(CONST_CD_TIPO_DOCUMENTO, enuContainerDataType.dctInteger)
        pContainer.AddField(CONST_DS_TIPO_DOCUMENTO, enuContainerDataType.dctStr)
        pContainer.AddField(CONST_DS_FASE_PROCESSO, enuContainerDataType.dctStr)
    End Sub

    Private Sub AddRegistroContainer(ByVal pContainer As clsContainer, ByVal pParam As clsPARAMETRO_FASE_ANEXO)
        pContainer.Insert()
        pContainer.Fields(CONST_CD_TIPO_DOCUMENTO).AsInteger = pParam.CD_TIPO_DOCUMENTO
        pContainer.Fields(CONST_DS_TIPO_DOCUMENTO).AsString = pParam.DS_TIPO_DOCUMENTO
        pContainer.Fields(CONST_DS_FASE_PROCESSO).AsString = pParam.DS_FASE
    End Sub

    Private Sub ValidaContratoTA(ByVal pParam As clsPARAMETRO_FASE_ANEXO)
        ' AnexosContratoTA must be assigned first. A type found there by CD_TIPO_DOCUMENTO counts
        ' as present and is not listed.
        If Not glfAnexosContratoTA.Locate("CD_TIPO_DOCUMENTO", pParam.CD_TIPO_DOCUMENTO) Then
            If pParam.IMPEDITIVO Then
                Call AddRegistroContainer(glfObrigatorios, pParam)
            Else
                Call AddRegistroContainer(glfOpcionais, pParam)                
            End If
        End If
    End Sub

    Private Sub ValidaAnexosProcesso(ByVal pParam As clsPARAMETRO_FASE_ANEXO)
        ' Uses the process id set through IdProcesso; only types with no saved attachment for that
        ' process are listed.
        If Not pParam.PossuiAnexoGravadoProcesso(glfIdProcesso) Then
            If pParam.IMPEDITIVO Then
                Call AddRegistroContainer(glfObrigatorios, pParam)
            Else
                Call AddRegistroContainer(glfOpcionais, pParam)                
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
        InicializaContainer(glfObrigatorios)
        InicializaContainer(glfOpcionais)
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Once this runs, both containers are Nothing, so the object cannot be used for further
        ' checks.
        glfObrigatorios = Nothing
        glfOpcionais = Nothing
        Call LimpaLista()
        glfLista = Nothing
    End Sub

    Private Sub LimpaLista()
        Dim locParam As New clsPARAMETRO_FASE_ANEXO
        Dim locParamsAnexo As clsPARAMETRO_FASE_ANEXO

        If Not glfLista Is Nothing Then
            For Each locParam In glfLista
                locParamsAnexo = CType(locParam, clsPARAMETRO_FASE_ANEXO)

            Next
        End If

    End Sub

    Public Sub New() 
        Call Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Releases state whatever the disposing flag is. A second call does no harm, because
    ''' LimpaLista skips a list that is Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
End Class
