Imports SULibrary
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Reads a delimited text file into a clsContainer, one string field per column and one record per
''' line. A header row is required to name the columns.
''' </summary>
Public Class clsLeitorCSV

    Public Property PossuiCabecalho As Boolean
    Public Property Delimitador As String

    Private _listaDadosArquivo As clsContainer

    ''' <summary>
    ''' The first row names the fields. A blank header cell is named CAMPO plus its 1-based
    ''' position, so a blank third column becomes CAMPO3.
    ''' </summary>
    Private Sub subPreparaContainer(parLeitorCSV As TextFieldParser)

        Dim numCampo As Integer = 0
        _listaDadosArquivo = New clsContainer

        If PossuiCabecalho Then
            ' Prepara container com o nome das colunas
            Dim listaColunas() As String = parLeitorCSV.ReadFields()
            For Each campo As String In listaColunas
                numCampo += 1
                ' Caso o nome da coluna esteja em branco, nomeia com CAMPO + NUMERO
                If campo.Trim = "" Then
                    campo = "CAMPO" & numCampo
                End If
                ' Adiciona campo no container
                _listaDadosArquivo.AddField(campo, enuContainerDataType.ctString)
            Next
        Else
            ' Se não possuir cabeçalho, lança mensagem de erro
            LancaMsgInterrupcao("Não foi informado o nome das colunas do arquivo.", Nothing)
        End If

    End Sub

    Private Sub subPreencheContainer(parlinhaAtual As String())

        Dim numCampo As Integer = 0

        For Each valor In parlinhaAtual

            numCampo += 1
            ' Se o campo atual for maior que a quantidade declarada, dispara uma exceção
            If numCampo > _listaDadosArquivo.FieldCount Then
                LancaMsgInterrupcao("O tamanho da linha não é compatível com as colunas informadas. Linha: " & _listaDadosArquivo.Count + If(PossuiCabecalho, 1, 0), Nothing)
            End If

            ' Adiciona o valor no container
            _listaDadosArquivo.Field(numCampo).AsString = valor.Trim

        Next

    End Sub

    ''' <summary>
    ''' Quoted fields may contain the delimiter. Returns the container on its first record, or
    ''' Nothing when the file is missing or a line is malformed.
    ''' </summary>
    Public Function Importar(parNomeArquivo As String) As clsContainer

        Try
            Dim leitorCSV As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(parNomeArquivo)
            leitorCSV.TextFieldType = FieldType.Delimited
            leitorCSV.SetDelimiters(Delimitador)
            leitorCSV.HasFieldsEnclosedInQuotes = True

            ' Verifica se o arquivo está em branco
            If leitorCSV.EndOfData Then
                LancaMsgInterrupcao("O arquivo encontra-se vazio.", Nothing)
            End If

            ' Prepara a coleção
            subPreparaContainer(leitorCSV)

            ' Realiza leitura das linhas
            While Not leitorCSV.EndOfData
                Try
                    ' Adiciona nova linha no container e preenche as colunas
                    _listaDadosArquivo.Insert()
                    subPreencheContainer(leitorCSV.ReadFields())
                Catch ex As MalformedLineException
                    ' Caso haja problemas, mostra uma mensagem de erro - e não tenta continuar a leitura do arquivo
                    LancaMsgInterrupcao("A linha " & leitorCSV.ErrorLineNumber & "-" & leitorCSV.ErrorLine & " não é valida.", Nothing)
                    Return Nothing
                End Try
            End While

            ' Rewinds so callers start reading at the first record.
            _listaDadosArquivo.MoveFirst()
            Return _listaDadosArquivo

        Catch ex As FileNotFoundException
            LancaMsgInterrupcao("O arquivo " & parNomeArquivo & " não foi encontrado.", Nothing)
            Return Nothing
        End Try

    End Function
End Class
