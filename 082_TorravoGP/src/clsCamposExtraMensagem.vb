' Turns the result rows of a caller-supplied SQL query into one readable message. AddCampo
' registers column names with their labels, ComandoSQL and UsarBancoGPG choose the query and the
' database, and RetornaMensagem then writes each column as "label: value". The two arrays stay
' parallel and each keeps one spare empty slot at the end.
Imports VBLibrary
Imports SULibrary

Friend Class clsCamposExtraMensagem

    Private arrCampos() As String
    Private arrDescricao() As String

    Public ComandoSQL As String = ""
    Public UsarBancoGPG As Boolean = False

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        ReDim arrCampos(0)
        ReDim arrDescricao(0)
    End Sub

    Public Sub AddCampo(campoSQL As String, descricaoCampo As String)
        arrCampos(UBound(arrCampos)) = campoSQL
        arrDescricao(UBound(arrDescricao)) = descricaoCampo
        ReDim Preserve arrCampos(UBound(arrCampos) + 1)
        ReDim Preserve arrDescricao(UBound(arrDescricao) + 1)
    End Sub

    ''' <summary>
    ''' Gives UBound - 1, so after two AddCampo calls it returns 1, the index of the last field, not
    ''' the count.
    ''' </summary>
    Public Function GetQuantidadeItens() As Int16
        GetQuantidadeItens = UBound(arrDescricao) - 1
    End Function

    Public Function GetCampoByIndex(Indice As Int16) As String
        GetCampoByIndex = arrCampos(Indice)
    End Function

    Public Function GetDescricaoByIndex(Indice As Int16) As String
        GetDescricaoByIndex = arrDescricao(Indice)
    End Function

    Public Function RetornaMensagem() As String
        Dim rs As DAORecordset
        Dim strCampos As String = ""
        Dim strDelimitador As String = ""
        Dim pos As Int16

        ' True reads from glbDataBaseODBC; otherwise the company database is used. If the query
        ' fails, an empty string is returned.
        If UsarBancoGPG = True Then
            If Not supCreateRecordset(ComandoSQL, 0, Nothing, glbDataBaseODBC, dbOpenStatic, glbPlataforma, rs) Then
                Return strCampos
            End If
        Else
            If Not supCreateRecordset(ComandoSQL, 0, Nothing, glbDatabaseEmpresaODBC, dbOpenStatic, glbPlataforma, rs) Then
                Return strCampos
            End If
        End If

        Do While Not rs.EOF
            ' The delimiter is reset for each row, so rows are joined with no separator between
            ' them; only fields within a row are separated by comma and spaces.
            strDelimitador = ""
            For pos = 0 To UBound(arrCampos) - 1
                strCampos = strCampos & strDelimitador & arrDescricao(pos) & ": " & rs(arrCampos(pos)).Value
                strDelimitador = ",  "
            Next
            rs.MoveNext()
        Loop

        RetornaMensagem = strCampos
    End Function

    Public Sub Clear()
        ReDim arrCampos(0)
        ReDim arrDescricao(0)
    End Sub

End Class
