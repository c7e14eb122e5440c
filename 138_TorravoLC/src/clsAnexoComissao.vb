' Holds what the attachment screen needs for one bidding commission: attachment containers, a
' temporary folder, the calling form, the ordinance number, the designation date, the commission
' type and key values. ChamaTelaAnexos prepares the attachment container's columns when it has
' none, then hands this object to frmAnexosLC. This class never creates either container, so the
' caller must assign Anexos before calling ChamaTelaAnexos or reading PossuiAnexo.
Imports SULibrary.clsContainer
Imports SULibrary.clsField
Imports SULibrary.clsFields
Imports SULibrary.clsList
Imports SULibrary.clsListItem
Imports SULibrary.clsSUDataAccess
Imports SULibrary.modSULIB
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Form
Imports VBLibrary.VB6Methods

Public Class clsAnexoComissao

    Private glfAnexos As SULibrary.clsContainer
    ''' <summary>
    ''' Second container slot, set and read only through AnexosOLD; nothing in this class uses it.
    ''' </summary>
    Private glfAnexosOLD As SULibrary.clsContainer
    Private glfDiretorioTEMP As String = ""
	Private glfForm As VBLibrary.VB6Form
    Private glfCarregaContainer As Boolean
    Private glfNrPortaria As String = ""
    Private glfDtDesignacao As String = ""
    Private glfTipoComissao As String = ""
    Private glfFaseComissao As Int32
    Private glfFKComissao As Int32
    Private glfFKMembroComissao As Int32
    Private glfTituloGrid As String = ""

	Public Property Anexos() As SULibrary.clsContainer
		Get
			Return glfAnexos
		End Get
		Set(ByVal value As SULibrary.clsContainer)
			glfAnexos = value
		End Set
	End Property

	Public Property AnexosOLD() As SULibrary.clsContainer
		Get
			Return glfAnexosOLD
		End Get
		Set(ByVal value As SULibrary.clsContainer)
			glfAnexosOLD = value
		End Set
	End Property

	Public Property Form() As VBLibrary.VB6Form
		Get
			Return glfForm
		End Get
		Set(ByVal value As VBLibrary.VB6Form)
			glfForm = value
		End Set
	End Property

	Public Property DiretorioTEMP() As String
		Get
			Return glfDiretorioTEMP
		End Get
		Set(ByVal value As String)
			glfDiretorioTEMP = value
		End Set
	End Property

	Public Property NrPortaria() As String
		Get
			Return glfNrPortaria
		End Get
		Set(ByVal value As String)
			glfNrPortaria = value
		End Set
	End Property

	Public Property TipoComissao() As String
		Get
			Return glfTipoComissao
		End Get
		Set(ByVal value As String)
			glfTipoComissao = value
		End Set
	End Property

    ''' <summary>
    ''' Maps the type codes P, E and S, in either case, to their descriptions and builds the grid
    ''' caption. The description replaces the stored code, so "p" turns TipoComissao into "Comissão
    ''' Permanente de Licitação" from then on; any other code is shown as given.
    ''' </summary>
    Public ReadOnly Property TituloGrid() As String
        Get
            Dim tipoComissao As String = UCase(glfTipoComissao)
            Select tipoComissao
                Case "P"
                    glfTipoComissao = "Comissão Permanente de Licitação"
                Case "E"
                    glfTipoComissao = "Comissão Especial de Licitação"
                Case "S"
                    glfTipoComissao = "Servidor Designado"
            End Select
            Return "Anexos" & " - " & glfTipoComissao & " - " & "Número da Portaria" & ": " & glfNrPortaria & " - " & "Data da Designação: " & glfDtDesignacao
        End Get
    End Property

	''' <summary>
	''' The date is kept as text in glfDtDesignacao so that TituloGrid can concatenate it directly.
	''' </summary>
	Public Property DtDesignacao() As Date
		Get
			Return glfDtDesignacao
		End Get
		Set(ByVal value As Date)
			glfDtDesignacao = value
		End Set
	End Property

	Public Property CarregaContainer() As Boolean
		Get
			Return glfCarregaContainer
		End Get
		Set(ByVal value As Boolean)
			glfCarregaContainer = value
		End Set
	End Property
    Public Property FaseComissao() As Int32
        Get
            Return glfFaseComissao
        End Get
        Set(ByVal value As Int32)
            glfFaseComissao = value
        End Set
    End Property
    Public Property FKComissao() As Int32
        Get
            Return glfFKComissao
        End Get
        Set(ByVal value As Int32)
            glfFKComissao = value
        End Set
    End Property


    Public Property FKMembroComissao() As Int32
        Get
            Return glfFKMembroComissao
        End Get
        Set(ByVal value As Int32)
            glfFKMembroComissao = value
        End Set
    End Property

    ''' <summary>
    ''' True when the assigned container holds at least one row.
    ''' </summary>
    Public ReadOnly Property PossuiAnexo() As Boolean
        Get
            PossuiAnexo = (glfAnexos.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Column structure is created only when the container has no fields, so reopening the screen
    ''' keeps rows already added.
    ''' </summary>
    Public Sub ChamaTelaAnexos()

        If glfAnexos.FieldCount = 0 Then
            Inicializa_Estrutura_Container(glfAnexos)
        End If

        frmAnexosLC.AmbienteIntegradoComissao(Me)

    End Sub

    Private Sub CarregaAnexos()

    End Sub

End Class
