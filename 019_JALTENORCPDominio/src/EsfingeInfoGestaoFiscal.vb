' Holds one record that mixes two property styles: six explicit properties over private fields,
' followed by two auto-implemented ones. None of them does more than store the value.
' System.Windows.Forms is imported for the HorizontalAlignment passed to the column attribute on
' dsGestaoFiscal, the only decorated property.
Imports [AS].Comum
Imports System.Windows.Forms

Public Class ESfingeInfoGestaoFiscal

    ''' CodigoRegistroInfo
    Public Property CodigoRegistroInfo() As String
        Get
            Return _CodigoRegistroInfo
        End Get
        Set(value As String)
            _CodigoRegistroInfo = value
        End Set
    End Property
    Private _CodigoRegistroInfo As String

    ''' CodigoControleRetorno
    Public Property CodigoControleRetorno() As String
        Get
            Return _CodigoControleRetorno
        End Get
        Set(value As String)
            _CodigoControleRetorno = value
        End Set
    End Property
    Private _CodigoControleRetorno As String

    '''dsGestaoFiscal
    <AttributeNomeColunaTabelaHtml("Ano/Bimestre", 10, HorizontalAlignment.Left)>
    Public Property dsGestaoFiscal() As String
        Get
            Return _dsGestaoFiscal
        End Get
        Set(value As String)
            _dsGestaoFiscal = value
        End Set
    End Property
    Private _dsGestaoFiscal As String

    '''AnoBimestre
    Public Property AnoBimestre() As String
        Get
            Return _AnoBimestre
        End Get
        Set(value As String)
            _AnoBimestre = value
        End Set
    End Property
    Private _AnoBimestre As String


    ''' cdGestaoFiscal
    Public Property cdGestaoFiscal() As Integer
        Get
            Return _cdGestaoFiscal
        End Get
        Set(value As Integer)
            _cdGestaoFiscal = value
        End Set
    End Property
    Private _cdGestaoFiscal As Integer

    ''' cdPrefeitura
    Public Property cdPrefeitura() As Integer
        Get
            Return _cdPrefeitura
        End Get
        Set(value As Integer)
            _cdPrefeitura = value
        End Set
    End Property
    Private _cdPrefeitura As Integer

    ''' <summary>
    ''' CodComponente defaults to 0 and vlrComponente to 0.0 when never assigned.
    ''' </summary>
    Public Property CodComponente As Integer
    Public Property vlrComponente As Double
End Class
