' Records one remote-log entry under the base-class code LC_INF_0012 that holds a process id, a
' supplier code, a step text and four dates. The constructor stores its arguments through the
' public properties. The overridden MontaContainer later copies them into the inherited
' glfContainer in three steps: it declares the seven fields, inserts a row, then fills that row.
' Fields must therefore be added before Insert, and values can only be set after it.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0012
    Inherits Global.[AS].Comum.clsLogRemoto

    Private _Etapa As String
    Private _IdProcesso As Integer
    Private _CdFornecedor As Integer
    Private _DtEmissao As DateTime
    Private _DtPagamento As DateTime
    Private _DtEmissaoObj As DateTime
    Private _DtPagamentoObj As DateTime

    Public Sub New(etapa As String, idProcesso As Integer, cdFornecedor As Integer, dtEmissao As DateTime, dtPagamento As DateTime, dtEmissaoObj As DateTime, dtPagamentoObj As DateTime)
        ' The code string handed to the base constructor is what sets this entry apart from the
        ' other clsLogRemoto subclasses.
        MyBase.New("LC_INF_0012")

        Me.Etapa = etapa
        Me.IdProcesso = idProcesso
        Me.CdFornecedor = cdFornecedor
        Me.DtEmissao = dtEmissao
        Me.DtPagamento = dtPagamento
        Me.DtEmissaoObj = dtEmissaoObj
        Me.DtPagamentoObj = dtPagamentoObj

    End Sub

    Public Property Etapa As String
        Set(value As String)
            _Etapa = value
        End Set
        Get
            Return _Etapa
        End Get
    End Property

    Public Property IdProcesso As Integer
        Set(value As Integer)
            _IdProcesso = value
        End Set
        Get
            Return _IdProcesso
        End Get
    End Property

    Public Property CdFornecedor As Integer
        Set(value As Integer)
            _CdFornecedor = value
        End Set
        Get
            Return _CdFornecedor
        End Get
    End Property

    Public Property DtEmissao As DateTime
        Set(value As DateTime)
            _DtEmissao = value
        End Set
        Get
            Return _DtEmissao
        End Get
    End Property

    Public Property DtPagamento As DateTime
        Set(value As DateTime)
            _DtPagamento = value
        End Set
        Get
            Return _DtPagamento
        End Get
    End Property

    Public Property DtEmissaoObj As DateTime
        Set(value As DateTime)
            _DtEmissaoObj = value
        End Set
        Get
            Return _DtEmissaoObj
        End Get
    End Property

    Public Property DtPagamentoObj As DateTime
        Set(value As DateTime)
            _DtPagamentoObj = value
        End Set
        Get
            Return _DtPagamentoObj
        End Get
    End Property

    Protected Overrides Sub MontaContainer()
        MyBase.glfContainer.AddField("idProcesso", SULibrary.enuContainerDataType.dtdInteger)
        MyBase.glfContainer.AddField("cdFornecedor", SULibrary.enuContainerDataType.dtdInteger)

        ' The four dates are declared as text fields, not date fields, so they are stored as
        ' formatted strings.
        MyBase.glfContainer.AddField("dtEmissao", SULibrary.enuContainerDataType.dtdAnsiString)
        MyBase.glfContainer.AddField("dtPagamento", SULibrary.enuContainerDataType.dtdAnsiString)
        MyBase.glfContainer.AddField("dtEmissaoObj", SULibrary.enuContainerDataType.dtdAnsiString)
        MyBase.glfContainer.AddField("dtPagamentoObj", SULibrary.enuContainerDataType.dtdAnsiString)

        MyBase.glfContainer.AddField("dsEtapa", SULibrary.enuContainerDataType.dtdAnsiString)

        ' The assignments that follow write into the row this Insert creates, so they cannot run
        ' before it.
        MyBase.glfContainer.Insert()

        MyBase.glfContainer.Fields("idProcesso").AsInteger = Me.IdProcesso
        MyBase.glfContainer.Fields("cdFornecedor").AsInteger = Me.CdFornecedor

        MyBase.glfContainer.Fields("dtEmissao").AsString = Format(Me.DtEmissao.ToString, "dd/MM/yyyy")
        MyBase.glfContainer.Fields("dtPagamento").AsString = Format(Me.DtPagamento.ToString, "dd/MM/yyyy")
        ' Format with the dd/MM/yyyy pattern turns 5 March 2019 into 05/03/2019 where the current
        ' culture's date separator is a slash.
        MyBase.glfContainer.Fields("dtEmissaoObj").AsString = Format(Me.DtEmissaoObj, "dd/MM/yyyy")
        MyBase.glfContainer.Fields("dtPagamentoObj").AsString = Format(Me.DtPagamentoObj, "dd/MM/yyyy")

        ' The step text is copied exactly as the constructor received it.
        MyBase.glfContainer.Fields("dsEtapa").AsString = Me.Etapa

    End Sub
End Class
End Namespace
End Namespace
