' Read-only grid row describing one error reported for a subject. It shows the subject, unit,
' sequence, legal basis and message as captioned columns, while the details stay unshown. Values
' are fixed by the constructor and exposed only through getters.
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Torravo.AS


Public Class EsfingeErroAssuntoViewModel

#Region "Inicialização dos Valores Padrões"

    ''' <summary>
    ''' The constructor writes the backing fields directly because every property is ReadOnly.
    ''' Nothing in the class changes them after construction.
    ''' </summary>
    Public Sub New(assunto As String, cdUnidadeGestora As String, nrSequencia As String, nrFundamentoLegal As String, mensagemErro As String, detalhesErro As String)
        Me._Assunto = assunto
        Me._cdUnidadeGestora = cdUnidadeGestora
        Me._nrSequencia = nrSequencia
        ' The nrFundamentoLegal parameter lands in _nrFundamento, exposed as nrFundamento.
        Me._nrFundamento = nrFundamentoLegal
        Me._MensagemErro = mensagemErro
        Me._DetalhesErro = detalhesErro
    End Sub

#End Region

#Region "Propriedades"

    Private _Assunto As String
    <Torravo.AS.clsASColuna("Assunto", Tamanho:=29)>
    Public ReadOnly Property Assunto As String
        Get
            Return _Assunto
        End Get
    End Property

    Private _cdUnidadeGestora As String
    ''' <summary>
    ''' UG, Sequencia and Fundamento Legal are centred. Assunto and Erro use the grid's default
    ''' alignment.
    ''' </summary>
    <Torravo.AS.clsASColuna("UG", Tamanho:=12, Alinhamento:=Torravo.AS.enuAlinhamentoGridPaginada.Centralizado)>
    Public ReadOnly Property cdUnidadeGestora As String
        Get
            Return _cdUnidadeGestora
        End Get
    End Property

    Private _nrSequencia As String
    <Torravo.AS.clsASColuna("Sequencia", Tamanho:=12, Alinhamento:=Torravo.AS.enuAlinhamentoGridPaginada.Centralizado)>
    Public ReadOnly Property nrSequencia As String
        Get
            Return _nrSequencia
        End Get
    End Property

    Private _nrFundamento As String
    <Torravo.AS.clsASColuna("Fundamento Legal", Tamanho:=15, Alinhamento:=Torravo.AS.enuAlinhamentoGridPaginada.Centralizado)>
    Public ReadOnly Property nrFundamento As String
        Get
            Return _nrFundamento
        End Get
    End Property

    Private _MensagemErro As String
    ''' <summary>
    ''' No Tamanho is given here, so this column falls back to the attribute's default width.
    ''' </summary>
    <Torravo.AS.clsASColuna("Erro")>
    Public ReadOnly Property MensagemErro As String
        Get
            Return _MensagemErro
        End Get
    End Property

    ''' <summary>
    ''' This has no column attribute, so the details are kept on the row without being declared as a
    ''' grid column.
    ''' </summary>
    Private _DetalhesErro As String
    Public ReadOnly Property DetalhesErro As String
        Get
            Return _DetalhesErro
        End Get
    End Property

#End Region

End Class
