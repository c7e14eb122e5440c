' Part of a controller class holding string state fields, a helper that builds a run of pipe
' separators for monthly value slots, and a check that queries DIRFTOPICO for a topic 7 row
' flagged with IRRF for a given base year.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports System.Linq

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private glfLinhaBordero As String = ""
    Private glfMsg As String = ""
    Private glfEndereco As String = ""
    Private glfBairro As String = ""
    Private glfCEP As String = ""
    Private glfUF As String = ""
    Private glfCidade As String = ""
    Private glfPais As String = ""
    Private glfInscricao As String = ""
    Private glfParte2 As String = ""
    Private glfParte3 As String = ""
    Private glfTipoRegime As String = ""
    Private glfNomeTabelaOperadora As String = ""
    Private glfDataMolestia As String = ""
    Private glfUltimoBPFDEC As String = ""

    Public WithEvents FraOpcoes As ISUFrame
    Public WithEvents cmdCancela As ISUCommandButton

    ''' <summary>
    ''' Appends one "|" per month, so 3 yields "|||"; zero or a negative count yields an empty
    ''' string because the loop never runs.
    ''' </summary>
    Public Function funCompletaIdentificadorValores(parQuantidadeMeses As Short) As String
        Dim i As Short
        Dim retorno = ""
        For i = 0 To parQuantidadeMeses - 1
            retorno = retorno & "|"
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' The query matches at most one row; IIf gives 0 when the recordset is empty, otherwise 1,
    ''' which becomes False or True on return.
    ''' </summary>
    Private Function VerificarSeAplicacaoImprimirTopico7(anoDirf As Integer) As Boolean
        Dim snpAux As DAORecordset
        funCreateRecordsetEx("SELECT TOP(1) 1 FROM DIRFTOPICO WHERE dtAnoBase = " & anoDirf & " and cdTopico = 7 AND inIRRF = 'S'", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Automatico, glbPlataforma, snpAux)
        Dim resultado = IIf(snpAux.EOF, 0, 1)
        snpAux.FecharRecordSet()
        Return resultado
    End Function

    ''' <summary>
    ''' Passes the form straight to the base controller constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
