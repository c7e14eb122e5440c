' Generic field-content rule that other rules drive through clsRegrasUtils.ExecutaValidaCampo or
' ExecutaValidacao. It reads the column named by itemValidacao.Campo from itemValidacao.Tabela for
' the person in dados. Every row is tested against every entry of invalidContent: blank, null, all
' zeros, or a literal value. Each match may add a report line and an error, and is recorded in
' instance fields that callers read back through the getters.
Imports GP.DAO
Imports VBLibrary
Imports GP.Comum
Imports SULibrary

Friend Class clsRegraValidaCampo
    Implements clsRegra

    ''' <summary>
    ''' When False, matches still make Validar return False and are recorded, but nothing is written
    ''' to the report and no error is counted.
    ''' </summary>
    Private permiteAdicionarItensRelatorio As Boolean = True
    Private conteudoValidado As Object
    ''' <summary>
    ''' Holds the rule of the latest match and is never cleared, so one instance carries it from
    ''' call to call.
    ''' </summary>
    Private regraUtilizada As String = ""

    Public Sub SetPermiteAdicionarLinhaRelatorio(ByVal valor As Boolean)
        permiteAdicionarItensRelatorio = valor
    End Sub

    Public Function GetRegraUtilizada() As String
        GetRegraUtilizada = regraUtilizada
    End Function

    Public Function GetConteudoValidado() As Object
        GetConteudoValidado = conteudoValidado
    End Function

    ''' <summary>
    ''' Public entry point, since Validar itself is private.
    ''' </summary>
    Public Function ExecutaValidacao(ByVal invalidContent As ConteudoInvalido, ByVal itemValidacao As clsItemValidacao, ByVal dados As VBLibrary.DAORecordset, ByVal Relatorio As clsRelatorioService) As Boolean
        ExecutaValidacao = Validar(invalidContent, itemValidacao, dados, Relatorio)
    End Function

    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements Torravo.GP.clsRegra.Validar
        Dim objRsValida As DAORecordset
        Dim objUtils As New clsRegrasUtils
        Dim i As Int16

        If objUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) = False Then
            Validar = True
            Exit Function
        End If

        ' FKTAMANHO is the trimmed length computed in SQL, so a value of spaces only has length 0.
        If Not supCreateRecordset("SELECT " & itemValidacao.Campo & " AS FKCAMPOORIGINAL, " & "  LEN(LTRIM(RTRIM(" & itemValidacao.Campo & "))) AS FKTAMANHO " & " FROM " & itemValidacao.Tabela & " WHERE cdPessoa = " & dados("cdPessoa").Value, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, objRsValida) Then Exit Function

        Do While Not objRsValida.EOF
            ' Indexes run from 0 through GetQuantidadeItens() inclusive. Every entry is tested, so
            ' several can match one row, and the last match wins in the recorded fields.
            For i = 0 To invalidContent.GetQuantidadeItens()
                If invalidContent.GetItemByIndex(i) = "Em Branco" Then
                    If objRsValida("FKTAMANHO").Value = 0 Then
                        If permiteAdicionarItensRelatorio Then
                            Relatorio.AdicionarMensagemRelatorio(itemValidacao.CampoDescricao & " está em branco.", itemValidacao.GetToaster())
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                        Validar = False
                        conteudoValidado = objRsValida("FKCAMPOORIGINAL").Value
                        regraUtilizada = invalidContent.GetItemByIndex(i)
                    End If
                ElseIf invalidContent.GetItemByIndex(i) = "Nulo" Then
                    If IsNull(objRsValida("FKCAMPOORIGINAL").Value) Then
                        If permiteAdicionarItensRelatorio Then
                            Relatorio.AdicionarMensagemRelatorio(itemValidacao.CampoDescricao & " está nulo.", itemValidacao.GetToaster())
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                        Validar = False
                        conteudoValidado = "Nulo"
                        regraUtilizada = invalidContent.GetItemByIndex(i)
                    End If
                ElseIf invalidContent.GetItemByIndex(i) = "Zeros" Then
                    ' Removing every 0 and trimming leaves nothing for 000 or 0 0, so both are
                    ' flagged. 100 leaves 1 and passes, and blank values are left to the Em Branco
                    ' check.
                    If Not IsNull(objRsValida("FKCAMPOORIGINAL").Value) AndAlso (Trim(Replace(objRsValida("FKCAMPOORIGINAL").Value, "0", "")) = "" And Not objRsValida("FKTAMANHO").Value = 0) Then
                        If permiteAdicionarItensRelatorio Then
                            Relatorio.AdicionarMensagemRelatorio(itemValidacao.CampoDescricao & " está zerado ou contém apenas zeros.", itemValidacao.GetToaster())
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                        Validar = False
                        conteudoValidado = objRsValida("FKCAMPOORIGINAL").Value
                        regraUtilizada = invalidContent.GetItemByIndex(i)
                    End If
                ElseIf Not IsNull(objRsValida("FKCAMPOORIGINAL").Value) Then
                    If objRsValida("FKCAMPOORIGINAL").Value = invalidContent.GetItemByIndex(i) Then
                        If permiteAdicionarItensRelatorio Then
                            Relatorio.AdicionarMensagemRelatorio(itemValidacao.CampoDescricao & " contém conteúdo inválido " & invalidContent.GetItemByIndex(i) & ".", itemValidacao.GetToaster())
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                        Validar = False
                        conteudoValidado = objRsValida("FKCAMPOORIGINAL").Value
                        ' A literal match is recorded under a fixed label rather than the entry
                        ' itself.
                        regraUtilizada = "Informado pelo usuário"
                    End If
                End If
            Next
            objRsValida.MoveNext()
        Loop

        ' True requires regraUtilizada to be empty, meaning no match in this call or any earlier
        ' call on the same instance; a failed query returns False.
        If regraUtilizada = "" Then
            Validar = True
        End If

    End Function
End Class
