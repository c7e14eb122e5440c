' Holds what the attachment screen needs for a contract or additive term: its own attachment
' container, a temporary folder, the calling form and the process, contract and additive keys.
' Inicializa or ChamaTelaAnexos prepare the container's columns before frmAnexosLC receives this
' object. PossuiAnexos checks and warns the user, Grava hands the container to
' modAnexos.GravaAnexos, and the two Aplica methods copy a contract or additive number onto every
' attachment row.
Imports SULibrary
Imports SULibrary.clsContainer
Imports SULibrary.clsField
Imports SULibrary.clsFields
Imports SULibrary.clsList
Imports SULibrary.clsListItem
Imports SULibrary.clsSUDataAccess
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Form
Imports VBLibrary.VB6Methods

Public Class clsAnexoContAditivo

    'Propriedade para o container de Anexos
    Property Anexos() As clsContainer
        Get
            Return glfAnexos
        End Get
        Set(ByVal Value As clsContainer)
            glfAnexos = Value
        End Set
    End Property
    ''' <summary>
    ''' Created with the object, so Anexos can be read or counted before any caller assigns one.
    ''' </summary>
    Private glfAnexos As New clsContainer

    Property Form() As VB6Form
        Get
            Return glfForm
        End Get
        Set(ByVal Value As VB6Form)
            glfForm = Value
        End Set
    End Property
    Private glfForm As VB6Form

    Property DiretorioTEMP() As String
        Get
            Return glfDiretorioTEMP
        End Get
        Set(ByVal Value As String)
            glfDiretorioTEMP = Value
        End Set
    End Property

    Property DtAnoProcesso() As Int16
        Get
            Return glfDtAnoProcesso
        End Get
        Set(ByVal Value As Int16)
            glfDtAnoProcesso = Value
        End Set
    End Property

    Property NrProcesso() As Int32
        Get
            Return glfNrProcesso
        End Get
        Set(ByVal Value As Int32)
            glfNrProcesso = Value
        End Set
    End Property

    Property TpContrato() As Int16
        Get
            Return glfTpContrato
        End Get
        Set(ByVal Value As Int16)
            glfTpContrato = Value
        End Set
    End Property

    Property UGContrato() As Int16
        Get
            Return glfUgContrato
        End Get
        Set(ByVal Value As Int16)
            glfUgContrato = Value
        End Set
    End Property

    Property DtAnoContrato() As Int16
        Get
            Return glfDtAnoContrato
        End Get
        Set(ByVal Value As Int16)
            glfDtAnoContrato = Value
        End Set
    End Property

    Property NrContrato() As Int32
        Get
            Return glfNrContrato
        End Get
        Set(ByVal Value As Int32)
            glfNrContrato = Value
        End Set
    End Property

    Property NrTermoAditivo() As Int32
        Get
            Return glfNrTermoAditivo
        End Get
        Set(ByVal Value As Int32)
            glfNrTermoAditivo = Value
        End Set
    End Property

    Property FaseContAditivo() As Int32
        Get
            Return glfFaseContAditivo
        End Get
        Set(ByVal Value As Int32)
            glfFaseContAditivo = Value
        End Set
    End Property

    Private glfDiretorioTEMP As String = ""
    Private glfDtAnoProcesso As Int16
    Private glfNrProcesso As Int32
    Private glfTpContrato As Int16
    Private glfUgContrato As Int16
    Private glfDtAnoContrato As Int16
    Private glfNrContrato As Int32
    Private glfNrTermoAditivo As Int32
    Private glfFaseContAditivo As Int32

    ''' <summary>
    ''' The caption is fixed and uses none of the stored keys.
    ''' </summary>
    ReadOnly Property TituloGrid() As String
        Get
            TituloGrid = "Anexos" & " - " & "Contrato "
        End Get
    End Property

    ''' <summary>
    ''' Shows a warning message as a side effect when the container is empty, so a caller can use
    ''' the result to block a save without reporting the problem itself.
    ''' </summary>
    Public Function PossuiAnexos() As Boolean

        If glfAnexos.Count = 0 Then
            PossuiAnexos = False
            supSMsgBox("Não há anexo(s) informado. Gravação não permitida.", MsgBoxStyle.Exclamation)
        Else
            PossuiAnexos = True
        End If

    End Function

    ''' <summary>
    ''' Builds the column structure every time it is called, whereas ChamaTelaAnexos does so only
    ''' when the container has no fields.
    ''' </summary>
    Public Sub Inicializa()
        Inicializa_Estrutura_Container(glfAnexos)
    End Sub
    Public Sub ChamaTelaAnexos()

        If glfAnexos.FieldCount = 0 Then
            Inicializa_Estrutura_Container(glfAnexos)
        End If

        frmAnexosLC.AmbienteIntegradoContAditivo(Me)

    End Sub

    ''' <summary>
    ''' parMenu is untyped and passed through unchanged; the result is whatever GravaAnexos returns
    ''' for this container and temporary folder.
    ''' </summary>
    Public Function Grava(parMenu) As Boolean
        Grava = modAnexos.GravaAnexos(Nothing, glfAnexos, glfDiretorioTEMP, parMenu, 0, 0, 0, "")
    End Function

    ''' <summary>
    ''' Writes the same number into every row from first to last, leaving the cursor at EOF.
    ''' Example: three rows and 12 give 12 in all three; an empty container is left unchanged.
    ''' </summary>
    Public Sub AplicaNrTermoAditivoAnexos(pnrTermoAditivo As Int32)
        glfAnexos.MoveFirst()
        While Not glfAnexos.EOF
            glfAnexos.Fields("nrTermoAditivo").AsInteger = pnrTermoAditivo
            glfAnexos.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Same walk as above, stamping nrContrato on each attachment row.
    ''' </summary>
    Public Sub AplicaNrContratoAnexos(pNrContrato As Int32)
        glfAnexos.MoveFirst()
        While Not glfAnexos.EOF
            glfAnexos.Fields("nrContrato").AsInteger = pNrContrato
            glfAnexos.MoveNext()
        End While
    End Sub
End Class
