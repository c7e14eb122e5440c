Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

''' <summary>
''' Saves a database's constraint and table-column lists to files and reads them back. Each file
''' holds two encoded header lines, the base name and then the creation time, followed by one
''' encrypted line per record.
''' </summary>
Public Class CsvReaderWriterValidacaoBase

    ''' <summary>
    ''' File names are this prefix followed by the base name from funSelecionaNomeBanco, with no
    ''' extension added.
    ''' </summary>
    Const NomeArquivoConstraint = "Constraints_"
    Const NomeArquivoTabelaColuna = "TabelaColuna_"
    Const EstensaoArquivo = ".algo"

    ''' <summary>
    ''' Le arquivo de Constraints
    ''' </summary>
    ''' <returns>Lista de Constraints</returns>
    Public Function funLeArquivoConstraint(parBase As enuBancoFinanceira) As List(Of ConstraintsDTO)

        'Recupera CAminho do arquivo com o nome de banco selecionado e pega o caminho geral do sistema
        Dim mCaminho As String = funRetornaCaminhoArquivo(NomeArquivoConstraint & funSelecionaNomeBanco(parBase))

        'Le o arquivo para uma lista de String
        Dim mlistaConstraint As List(Of String) = funLeArquivo(mCaminho)

        'Cria Lista de Contraints
        Dim mlistaConstraintsDTO As New List(Of ConstraintsDTO)
        'Transfroma as linhas em Constraints
        For Each msLinha In mlistaConstraint
            ' Records keep file order. A file with only the two header lines gives an empty list.
            mlistaConstraintsDTO.Add(funTransformaLinhaCSVEmConstraint(msLinha))
        Next

        Return mlistaConstraintsDTO


    End Function

    ''' <summary>
    ''' le Arquivo de tabela coluna
    ''' </summary>
    ''' <returns>lista de tabela coluna</returns>
    Public Function funLeArquivoTabelaColuna(parBase As enuBancoFinanceira) As List(Of TabelaColunaDTO)


        'Recupera CAminho do arquivo com o nome de banco selecionado e pega o caminho geral do sistema
        Dim mCaminho As String = funRetornaCaminhoArquivo(NomeArquivoTabelaColuna & funSelecionaNomeBanco(parBase))

        'Le o arquivo para uma lista de String
        Dim mlistaTabelaColuna As List(Of String) = funLeArquivo(mCaminho)

        'Instancia uma lista de tabela Coluna
        Dim mlistaTabelaColunaDTO As New List(Of TabelaColunaDTO)
        'Percorre a lista de string criando as TabelaColuna achadas
        For Each msLinha In mlistaTabelaColuna
            mlistaTabelaColunaDTO.Add(funTransformaLinhaCSVEmTabelaColuna(msLinha))
        Next

        Return mlistaTabelaColunaDTO
    End Function

    ''' <summary>
    ''' Le o arquivo criptografado em um path e o joga para uma lista de string
    ''' e descriptografa a base de verificação
    ''' </summary>
    ''' <returns>Lista de Linhas</returns>
    Private Function funLeArquivo(parCaminho As String) As List(Of String)
        ' Stays 0 until FreeFile succeeds, so the Catch only closes a handle that was actually
        ' taken.
        Dim miArquivo As Short
        Try

            ' The file must have both header lines; reading past the end raises an error, which
            ' the Catch re-raises.
            Dim mLinha As String
            'Pega o arquivo livre pra leitura
            miArquivo = FreeFile()

            'Halitar Leitura  'Abre o arquivo 
            FileOpen(miArquivo, parCaminho, OpenMode.Input)

            'Descriptografa a de verificação
            Dim msBaseVerificacao As String = funDecode(FileLineInput(miArquivo))
            'Descriptografa a hora de verificacao
            Dim msHoraRegenerada As String = funDecode(FileLineInput(miArquivo))

            'Descriptografia chave de verificação
            Dim msChaveVerificaca As String = msBaseVerificacao & msHoraRegenerada

            'Instacia Uma lista de Buffer para as linhas do arquivos
            Dim mlitaLinha As New List(Of String)

            ' The key is rebuilt from the stored header text, base plus time string, so it matches
            ' the writer's key whatever culture is active now.
            Do While EOF(miArquivo) = False
                'Recupera linha
                mLinha = FileLineInput(miArquivo)

                'Descriptografa a linha
                mLinha = supDescriptografaMD5(mLinha, msChaveVerificaca)

                ' Lines are not checked here; a line that does not split into enough fields fails
                ' later in the transform step.
                mlitaLinha.Add(mLinha)
            Loop

            'Fecha o arquivo
            FileClose(miArquivo)

            'Seta Lista de Retorno
            funLeArquivo = mlitaLinha

        Catch ex As Exception

            'Se o método FreeFile for chamado antes que a chamada 
            'para o método FileOpen fechar o arquivo aberto, 
            'será mergulhado no arquivo, querendo ou não.
            If miArquivo <> Nothing Then
                ' Closing before re-raising keeps a failed read from leaving the file open.
                FileClose(miArquivo)
            End If

            'A propagação do erro é feita com a função Err.Raise. 
            'Também é possível mostrar uma janela de diálogo com a 
            'função MsgBox, que propaga o erro sem a necessidade da 
            'chamada a Err.Raise.
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try


    End Function


    ''' <summary>
    ''' Cria arquivo de Constraint da Base que está selecionada no ini
    ''' </summary>
    ''' <returns>Boolean de sucesso</returns>
    Public Function funCriaArquivoConstraints(parBase As enuBancoFinanceira, parCaminho As String) As Boolean

        'Obtem lista de Constrain da base
        Dim mListaConstraints = CType(New DatabaseServico(False), IDatabaseServico).ObterConstraintsBase(funSelecionaBancoODBC(parBase))

        'Cria Lista buffer para saber as constraints da base
        Dim mListString As New List(Of String)

        'Cria Linha por Linha as Strings CSV para as Constraint da base
        For Each moConstraint In mListaConstraints
            ' Field order comes from funTransformaConstraintEmLinhaCSV and must match
            ' funTransformaLinhaCSVEmConstraint.
            mListString.Add(funTransformaConstraintEmLinhaCSV(moConstraint))
        Next

        ' funLeArquivoConstraint rebuilds the path from this same prefix, so the two must stay
        ' equal.
        Return funGravaArquivo(mListString, parBase, parCaminho, NomeArquivoConstraint)

    End Function

    ''' <summary>
    ''' Same as funCriaArquivoConstraints, for table columns. Failures are raised, never returned as
    ''' False.
    ''' </summary>
    Public Function funCriaArquivoTabelaColuna(parBase As enuBancoFinanceira, parCaminho As String) As Boolean
        'Obtem lista de tabela coluna da base
        Dim mListaTabelaColuna As List(Of TabelaColunaDTO) = CType(New DatabaseServico(False), IDatabaseServico).ObterInformacaoTabelaColunaBase(funSelecionaBancoODBC(parBase))

        'Cria Lista buffer para saber as Tabelas Colunas da base
        Dim mListString As New List(Of String)

        'Cria Linha por Linha as Strings CSV para as Tabela COluna da base
        For Each moTabelaColuna In mListaTabelaColuna
            mListString.Add(funTransformaTabelaColunaEmLinhaCSV(moTabelaColuna))
        Next

        Return funGravaArquivo(mListString, parBase, parCaminho, NomeArquivoTabelaColuna)
    End Function

    ''' <summary>
    ''' Grava uma lista de string em um aqruivo com um nome e um caminho especifico
    ''' Formata o aquivo de Saida
    ''' Seguindo da seguinte maneira
    ''' 'Nome da Base
    ''' 'Hora da Cricao do Arquivo
    ''' *** Resto do arquivo
    ''' 
    ''' Todas as Linhas serão criptografadas de acordo com 
    ''' Nome da base + Hora de crição do arquivo
    ''' 
    ''' O Nome e a hora de criação das linhas do arquivo estão codificadas para que caso seja exposto não dera informação facilmente.
    ''' 
    ''' 
    ''' </summary>
    ''' <returns>boolean de sucesso</returns>
    Private Function funGravaArquivo(parListaLinhaCSV As List(Of String), parBase As enuBancoFinanceira, parCaminho As String, parNomeArquivo As String) As Boolean
        Dim miArquivo As Short
        Try

            Dim msCaminho As String
            Dim msHora As String
            Dim msBase As String
            Dim msChave As String

            'Recupera valores de Banco, Hora Atual, Nome do arquivo e criptografia com chave nome do banco + hora
            msBase = funSelecionaNomeBanco(parBase)
            ' An empty path writes to the application folder. Otherwise the name is appended
            ' directly, so parCaminho must end with a directory separator.
            If parCaminho = "" Then
                msCaminho = funRetornaCaminhoArquivo(parNomeArquivo & msBase)
            Else
                msCaminho = parCaminho & parNomeArquivo & msBase
            End If
            ' Now becomes text in the current culture. That exact text goes into the header, so
            ' the reader gets the same key without parsing a date.
            msHora = Now
            msChave = msBase & msHora

            miArquivo = FreeFile()

            'Adiciona o caminho como param senão o M usa o caminho do executável
            FileOpen(miArquivo, msCaminho, OpenMode.Output, OpenAccess.Write, OpenShare.LockWrite)

            'Print da base e da hora CRIPTOGRAFADO!
            PrintLine(miArquivo, funEncode(msBase)) 'BASE
            ' Order matters: the reader decodes the first line as the base and the second as the
            ' time.
            PrintLine(miArquivo, funEncode(msHora)) 'HORA

            'Loop nos valores
            For Each msLinha As String In parListaLinhaCSV
                ' The key includes the write time, so it changes on every write.
                PrintLine(miArquivo, supCriptografaMD5(msLinha, msChave))
            Next

            FileClose(miArquivo)

        Catch ex As Exception
            'https://msdn.microsoft.com/pt-br/library/fy1wa3x5.aspx

            'Se o método FreeFile for chamado antes que a chamada 
            'para o método FileOpen fechar o arquivo aberto, 
            'será mergulhado no arquivo, querendo ou não.
            If miArquivo <> Nothing Then
                FileClose(miArquivo)
            End If

            'A propagação do erro é feita com a função Err.Raise. 
            'Também é possível mostrar uma janela de diálogo com a 
            'função MsgBox, que propaga o erro sem a necessidade da 
            'chamada a Err.Raise.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

        ' Only reached when nothing was raised.
        Return True

    End Function

    ''' <summary>
    ''' Retorna um caminho formata, mas é utilizado o caminho da pasta do executável
    ''' </summary>
    ''' <returns>String caminho</returns>
    Private Function funRetornaCaminhoArquivo(parNomeArquivo As String) As String
        ' IO.Path.Combine supplies the separator between folder and name.
        Return IO.Path.Combine(supCaminhoAplicacao, parNomeArquivo)
    End Function

    ''' <summary>
    ''' Transforma uma linha de arquivo CSV e a tranforma em uma Constraints
    ''' </summary>
    ''' <returns>Constraints</returns>
    Private Function funTransformaLinhaCSVEmConstraint(parLisnhaCSV As String) As ConstraintsDTO
        'Vai split por ponto e virgula 
        Dim msSplited As String() = parLisnhaCSV.Split(";")

        ' A field containing ";" shifts every later field, and a line with fewer than five fields
        ' raises IndexOutOfRangeException.
        Dim mo As New ConstraintsDTO
        mo.TableName = msSplited(0)
        mo.Colunas = msSplited(1)
        mo.ConstraintName = msSplited(2)
        mo.ConstraintType = msSplited(3)
        mo.FkReferences = msSplited(4)

        Return mo


    End Function

    ''' <summary>
    ''' Transforma um objeto de Contraint em uma string CSV
    ''' </summary>
    ''' <returns>String CSV</returns>
    Private Function funTransformaConstraintEmLinhaCSV(parConstraint As ConstraintsDTO) As String
        'Retorna a string formatda em CSV
        Return parConstraint.TableName & ";" & parConstraint.Colunas & ";" & parConstraint.ConstraintName _
            & ";" & parConstraint.ConstraintType & ";" & parConstraint.FkReferences
    End Function

    ''' <summary>
    ''' Transforma String De arquivo CSV em tabela Coluna
    ''' </summary>
    ''' <returns>Tabela Coluna</returns>
    Private Function funTransformaLinhaCSVEmTabelaColuna(parLisnhaCSV As String) As TabelaColunaDTO
        'Vai split por ponto e virgula 
        Dim msSplited As String() = parLisnhaCSV.Split(";")

        ' Six fields are expected, in the order written by funTransformaTabelaColunaEmLinhaCSV.
        ' Fewer raises IndexOutOfRangeException.
        Dim mo As New TabelaColunaDTO()
        mo.TableName = msSplited(0)
        mo.ColumnName = msSplited(1)
        mo.ColimnDefault = msSplited(2)
        mo.IsNullable = msSplited(3)
        mo.DataType = msSplited(4)
        mo.DetalhesColuna = msSplited(5)


        Return mo
    End Function

    ''' <summary>
    ''' Transforma tabela Coluna em String CSV
    ''' </summary>
    ''' <returns>String CSV</returns>
    Private Function funTransformaTabelaColunaEmLinhaCSV(parTabelaColuna As TabelaColunaDTO) As String
        'Retorna a string formatda em CSV
        Return parTabelaColuna.TableName & ";" & parTabelaColuna.ColumnName & ";" & parTabelaColuna.ColimnDefault _
            & ";" & parTabelaColuna.IsNullable & ";" & parTabelaColuna.DataType & ";" & parTabelaColuna.DetalhesColuna

    End Function

    ''' <summary>
    ''' funcão que codifica uma string de maneira que não seja entendida
    ''' </summary>
    ''' <returns>A string codificada</returns>
    Private Function funEncode(parString As String) As String
        ' Shifts each character code up by 40 and wraps past 255 by subtracting 255. For example,
        ' "A" (65) becomes 105, "i". Only the two header lines use this.
        Dim misLetra As Short
        Dim miTAM As Integer
        Dim miIndex As Integer
        Dim msReturn As String

        'Pega o Tamanho da string
        miTAM = Len(parString)

        'Para cada Lest da string codifica o dado
        For miIndex = 1 To miTAM
            'Pega Valor ASCII da Letra na Posição
            misLetra = Asc(Mid(parString, miIndex, 1))
            'Adicona o offset
            misLetra = misLetra + 40
            'Precisa estar vefificando se esta no intervalo menor que 255
            If misLetra > 255 Then misLetra = misLetra - 255

            'Tranforma de Ascii para Caracter
            msReturn = msReturn & Chr(misLetra)
        Next

        'Retorna a String 
        Return msReturn
    End Function

    ''' <summary>
    ''' Descodifica a string de modo que volte ao valor original
    ''' </summary>
    ''' <returns>String descodificada</returns>
    Private Function funDecode(parString As String) As String
        ' Reverses funEncode by subtracting 40 and adding 255 when the result goes negative. For
        ' example, code 5 becomes 220, and funEncode turns 220 back into 5 (220 + 40 - 255).
        Dim misLetra As Short
        Dim miTAM As Integer
        Dim miIndex As Integer
        Dim msReturn As String

        'Pega o Tamanho da string
        miTAM = Len(parString)

        'Para cada Lest da string codifica o dado
        For miIndex = 1 To miTAM
            'Pega Valor ASCII da Letra na Posição
            misLetra = Asc(Mid(parString, miIndex, 1))
            'Remove o offset
            misLetra = misLetra - 40
            'Precisa estar vefificando se esta no intervalo menor que 255
            If misLetra < 0 Then misLetra = misLetra + 255

            'Tranforma de Ascii para Caracter
            msReturn = msReturn & Chr(misLetra)
        Next

        'Retorna a String 
        Return msReturn
    End Function

End Class
