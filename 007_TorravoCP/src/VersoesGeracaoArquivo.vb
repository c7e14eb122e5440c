' Keeps one version string per bimestre for a source system, reachable through six named
' properties or through AtribuiVersaoBimestre and obterVersaoBimestre, which route an enuBimestre
' value to the matching field. Both routes share the same backing fields, so a value written one
' way is read back the other.
Option Strict Off
Option Explicit On 

Public Class VersoesGeracaoArquivo

#Region "Declarações de Variáveis"

    ''' <summary>
    ''' Independent of the bimestre fields and defaults to 0.
    ''' </summary>
    Private glfIDSistemaOrigem As Integer
    ''' <summary>
    ''' The version fields have no initial value, so they read as Nothing until assigned.
    ''' </summary>
    Private glfNrVersaoPrimeiroBimestre As String
    Private glfNrVersaoSegundoBimestre As String
    Private glfNrVersaoTerceiroBimestre As String
    Private glfNrVersaoQuartoBimestre As String
    Private glfNrVersaoQuintoBimestre As String
    Private glfNrVersaoSextoBimestre As String

#End Region

#Region "Declaração de Propriedades"

    Public Property IDSistemaOrigem() As Integer
        Get
            IDSistemaOrigem = glfIDSistemaOrigem
        End Get

        Set(ByVal Value As Integer)
            glfIDSistemaOrigem = Value
        End Set
    End Property

    Public Property NrVersaoPrimeiroBimestre() As String
        Get
            NrVersaoPrimeiroBimestre = glfNrVersaoPrimeiroBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoPrimeiroBimestre = Value
        End Set
    End Property

    Public Property NrVersaoSegundoBimestre() As String
        Get
            NrVersaoSegundoBimestre = glfNrVersaoSegundoBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoSegundoBimestre = Value
        End Set
    End Property

    Public Property NrVersaoTerceiroBimestre() As String
        Get
            NrVersaoTerceiroBimestre = glfNrVersaoTerceiroBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoTerceiroBimestre = Value
        End Set
    End Property

    Public Property NrVersaoQuartoBimestre() As String
        Get
            NrVersaoQuartoBimestre = glfNrVersaoQuartoBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoQuartoBimestre = Value
        End Set
    End Property

    Public Property NrVersaoQuintoBimestre() As String
        Get
            NrVersaoQuintoBimestre = glfNrVersaoQuintoBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoQuintoBimestre = Value
        End Set
    End Property

    Public Property NrVersaoSextoBimestre() As String
        Get
            NrVersaoSextoBimestre = glfNrVersaoSextoBimestre
        End Get

        Set(ByVal Value As String)
            glfNrVersaoSextoBimestre = Value
        End Set
    End Property
#End Region

#Region "Métodos da Classe"

    ''' <summary>
    ''' For example, QuintoBimestre with "v" stores "v" in glfNrVersaoQuintoBimestre, which
    ''' NrVersaoQuintoBimestre then returns. Any value other than the first five, including one
    ''' outside the enumeration, falls into the last branch and writes the sixth bimestre.
    ''' </summary>
    Public Sub AtribuiVersaoBimestre(ByVal parBimestre As enuBimestre, ByVal parVersao As String)
        If parBimestre = enuBimestre.PrimeiroBimestre Then
            glfNrVersaoPrimeiroBimestre = parVersao
        ElseIf parBimestre = enuBimestre.SegundoBimestre Then
            glfNrVersaoSegundoBimestre = parVersao
        ElseIf parBimestre = enuBimestre.TerceiroBimestre Then
            glfNrVersaoTerceiroBimestre = parVersao
        ElseIf parBimestre = enuBimestre.QuartoBimestre Then
            glfNrVersaoQuartoBimestre = parVersao
        ElseIf parBimestre = enuBimestre.QuintoBimestre Then
            glfNrVersaoQuintoBimestre = parVersao
        Else
            glfNrVersaoSextoBimestre = parVersao
        End If
    End Sub

    ''' <summary>
    ''' Unlike the setter, the sixth field is returned only for SextoBimestre exactly; any other
    ''' unmatched value leaves the result Nothing.
    ''' </summary>
    Public Function obterVersaoBimestre(ByVal parBimestre As enuBimestre) As String

        If parBimestre = enuBimestre.PrimeiroBimestre Then
            obterVersaoBimestre = glfNrVersaoPrimeiroBimestre
        ElseIf parBimestre = enuBimestre.SegundoBimestre Then
            obterVersaoBimestre = glfNrVersaoSegundoBimestre
        ElseIf parBimestre = enuBimestre.TerceiroBimestre Then
            obterVersaoBimestre = glfNrVersaoTerceiroBimestre
        ElseIf parBimestre = enuBimestre.QuartoBimestre Then
            obterVersaoBimestre = glfNrVersaoQuartoBimestre
        ElseIf parBimestre = enuBimestre.QuintoBimestre Then
            obterVersaoBimestre = glfNrVersaoQuintoBimestre
        ElseIf parBimestre = enuBimestre.SextoBimestre Then
            obterVersaoBimestre = glfNrVersaoSextoBimestre
        End If
    End Function

#End Region

End Class
