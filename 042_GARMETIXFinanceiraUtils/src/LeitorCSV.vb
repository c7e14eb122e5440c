' Reads a delimited text file into an in-memory container. Importar sets up a TextFieldParser with
' the Delimitador property and quote-aware fields. subPreparaContainer then defines the
' container's string columns from the header row, and each data row becomes one inserted record
' filled by subPreencheContainer. Only files with a header get columns; without one, the setup
' reports an error. The result is the container positioned at its first record, or Nothing after a
' missing file, a malformed line or another failure is reported.
Imports SULibrary
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Public Class LeitorCSV
   Public Property NomeColunas As String
   Public Property PossuiCabecalho As Boolean
   Public Property Delimitador As String

   Private glfListaDadosArquivo As clsContainer

   Private Sub subPreparaContainer(parLeitorCSV As TextFieldParser)
      Dim vcIndex As Integer = 0
      glfListaDadosArquivo = New clsContainer
      If PossuiCabecalho Then
         Dim vcCampos As String() = parLeitorCSV.ReadFields()
         For Each vcCampo In vcCampos
            vcIndex += 1
            ' Blank header cells get a positional name, so a blank third header becomes CAMPO3 and
            ' every column has a name.
            If vcCampo.Trim = "" Then
               vcCampo = "CAMPO" & vcIndex
            End If
            glfListaDadosArquivo.AddField(vcCampo, enuContainerDataType.enuEContainerTypeVChar)
         Next
      Else
         If Not String.IsNullOrEmpty(NomeColunas) Then
            sugRepassaMensagemExcecao(New NotImplementedException)
         Else
            sugRepassaMensagemExcecao("Não foi informado o nome das colunas do arquivo.")
         End If
      End If
   End Sub

   Private Sub subPreencheContainer(parlinhaAtual() As String)
      Dim vcIndex As Short = 0
      For Each vcDado In parlinhaAtual
         vcIndex += 1
         If vcIndex > glfListaDadosArquivo.FieldCount Then
            sugRepassaMensagemExcecao("O tamanho da linha não é compatível com as colunas informadas. Linha: " & (glfListaDadosArquivo.Count + If(PossuiCabecalho, 1, 0)))
         End If
         glfListaDadosArquivo.Field(vcIndex).AsString = vcDado.Trim
      Next
   End Sub

   Public Function Importar(parNomeArquivo As String) As clsContainer
      Try
         Dim LeitorCSV As New Microsoft.VisualBasic.FileIO.TextFieldParser(parNomeArquivo)
         LeitorCSV.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
         LeitorCSV.SetDelimiters(Delimitador)
         LeitorCSV.HasFieldsEnclosedInQuotes = True
         If LeitorCSV.EndOfData Then
            sugRepassaMensagemExcecao("O arquivo encontra-se vazio.")
         End If
         subPreparaContainer(LeitorCSV)

         Do Until LeitorCSV.EndOfData
            Try
               glfListaDadosArquivo.Insert()
               subPreencheContainer(LeitorCSV.ReadFields)
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
               sugRepassaMensagemExcecao("A linha " & LeitorCSV.ErrorLineNumber & "-" & LeitorCSV.ErrorLine & " não é valida.")
               Return Nothing
            End Try
         Loop

         ' Rewinds so the caller starts reading from the first record.
         glfListaDadosArquivo.MoveFirst()
         Return glfListaDadosArquivo

      Catch ex As FileNotFoundException
         sugRepassaMensagemExcecao("O arquivo " & parNomeArquivo & " não foi encontrado.")
         Return Nothing
      Catch ex As Exception
         sugRepassaMensagemExcecao(ex)
         Return Nothing
      End Try
   End Function
End Class
