Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>Small helpers the programs share: a report text's macros filled, a null read from
''' the database as "", a value without its mask, whether an Access lock file can be shared.</summary>
Partial Public Module modSULIB

    ''' <summary>Fills parTexto's "@" marks, in order, with the values of parValores ("&lt;@a@&gt;&lt;@b@&gt;").</summary>
    Public Sub supVerificaMacro(ByVal parValores As String, ByRef parTexto As String)
        Dim valores = Regex.Matches(If(parValores, ""), "<@(.*?)@>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
        Dim proximo = 0
        parTexto = Regex.Replace(If(parTexto, ""), "@", Function(m)
                                                           proximo += 1
                                                           Return If(proximo <= valores.Count, valores(proximo - 1), "")
                                                       End Function)
    End Sub

    ''' <summary>A value read from the database as text: "" for a null.</summary>
    Public Function supTrataNuloBanco(ByVal parValor As Object) As String
        Return If(clsContainer.EhNulo(parValor), "", Convert.ToString(parValor))
    End Function

    ''' <summary>The value without its mask's characters (points, dashes, slashes, commas, spaces, brackets).</summary>
    Public Function supLimpaMascara(ByVal parValor As Object) As String
        Return Regex.Replace(Convert.ToString(parValor), "[.\-/\\,:()\s]", "")
    End Function

    ''' <summary>Whether the Access database's lock file (parArquivo) can be shared: True when it is
    ''' not there or opens shared; False, the user told why, when another program holds it alone.</summary>
    Public Function supCompartilhaLDB(ByVal parArquivo As String) As Boolean
        If Not File.Exists(parArquivo) Then Return True
        Try
            Using New FileStream(parArquivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            End Using
            Return True
        Catch ex As IOException
            supSMsgBox("O arquivo " & parArquivo & " está bloqueado por outro programa: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
End Module

Partial Public Module modSULIB
    ''' <summary>clsGenericas.NumeroPorExtenso as a routine of its own.</summary>
    Public Function NumeroPorExtenso(ByVal parValor As Decimal, ByVal parMoeda As Boolean) As String
        Return New clsGenericas().NumeroPorExtenso(parValor, parMoeda)
    End Function

    ''' <summary>Compares two texts as VB's StrComp does (binary): -1, 0 (equal) or 1.</summary>
    Public Function supCompara(ByVal parTexto1 As String, ByVal parTexto2 As String) As Integer
        Return StrComp(parTexto1, parTexto2, CompareMethod.Binary)
    End Function
End Module
