' Builds the list of financial records for one employee registration and contract.
' AdicionarFichaFinanceira uses reflection to find the concrete FichaFinanceira subclass tagged
' with the requested calculation type. It constructs that subclass with the period, the sequence,
' the pay items and both rule objects, then appends it to FichasFinanceiras.
Imports SULibrary
Imports System.Linq
Imports System.Reflection

Public Class FuncionarioFichaFinanceira

#Region "Construtor"

    ''' <summary>
    ''' Starts with an empty list so AdicionarFichaFinanceira can append without a null check;
    ''' assigning Nothing through the public setter would break that.
    ''' </summary>
    Public Sub New()
        Me.FichasFinanceiras = New List(Of FichaFinanceira)
    End Sub

#End Region

#Region "Propriedades"

    Private _Matricula As Integer
    Public Property Matricula As Integer
        Get
            Return _Matricula
        End Get
        Set(value As Integer)
            _Matricula = value
        End Set
    End Property

    Private _Contrato As Integer
    Public Property Contrato As Integer
        Get
            Return _Contrato
        End Get
        Set(value As Integer)
            _Contrato = value
        End Set
    End Property

    Private _FichasFinanceiras As List(Of FichaFinanceira)
    Public Property FichasFinanceiras() As List(Of FichaFinanceira)
        Get
            Return Me._FichasFinanceiras
        End Get
        Set(ByVal value As List(Of FichaFinanceira))
            Me._FichasFinanceiras = value
        End Set
    End Property
#End Region

#Region "Métodos"

    Public Sub AdicionarFichaFinanceira(competencia As Date, _
                                         habilitacaoCalculo As HabilitacaoCalculo, _
                                         verbas As IEnumerable(Of VerbaFichaFinanceiraTemp), _
                                         regras As Regras,
                                         regrasAplicar As RegrasAplicar)

        ' Searches only the assembly that defines FichaFinanceira for non-abstract subclasses
        ' whose TipoCalculoAttribute matches; if several match, FirstOrDefault takes whichever one
        ' GetTypes happens to list first.
        Dim tipo = (From x As Type In Assembly.GetAssembly(GetType(FichaFinanceira)).GetTypes
            Where x.IsClass And Not x.IsAbstract And x.IsSubclassOf(GetType(FichaFinanceira)) _
                  AndAlso Attribute.IsDefined(x, GetType(TipoCalculoAttribute)) _
                  AndAlso CType(x.GetCustomAttributes(GetType(TipoCalculoAttribute), True).First, TipoCalculoAttribute).TipoCalculo = habilitacaoCalculo.TipoCalculo).FirstOrDefault

        If tipo Is Nothing Then
            Throw New Exception(String.Format("Ficha financeira do tipo {0} não implementada.", habilitacaoCalculo.TipoCalculo))
        Else
            ' The chosen subclass needs a public constructor taking these five arguments in this
            ' order, or CreateInstance throws; the period passed is the competencia argument, not
            ' habilitacaoCalculo.Competencia.
            Dim fichaFinanceira As FichaFinanceira = DirectCast(Activator.CreateInstance(tipo, competencia, habilitacaoCalculo.SequenciaHabilitacao, verbas, regras, regrasAplicar), FichaFinanceira)

            FichasFinanceiras.Add(fichaFinanceira)
        End If

    End Sub

#End Region

End Class
