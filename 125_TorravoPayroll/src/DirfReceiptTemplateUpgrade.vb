Imports SULibrary
Imports VBLibrary.VB6Methods

Friend Class DirfReceiptTemplateUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
        ' Não há o que fazer.
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        ' INTRUÇÕES: 
        ' 1) Inserir as operações realizadas diretamente nas tabelas da base de dados para resolver 
        '    erros de usuário.
        ' 2) Não remova ou altere os métodos já existentes, apenas adicione ou edite as instruções
        '    existentes.
        ' 3) Para alterações na estrutura das tabelas utilize as técnicas de programação
        '    orientada a objeto e construção das classes de manipulação das respectivas tabelas.
        ' 
        ' RECOMENDAÇÕES: 
        ' 1) Evite classes estáticas, pois podem dificultar a legibilidade do código quando é 
        '    executado o Refactoring.
        ' 2) Execute o Refactoring sempre que observar a melhora na estrutura e na organização do 
        '    código.
        ' 3) Adote a regra wield noob - O código deve funcionar e estar organizado, nessa ordem.
        ' 4) Organize o código de modo que seja fácil de ser mantido e entendido.
        ' 5) Evite mudanças em grande quantidade, pois dificulta auditar a causa de problemas.
        '    Iterações pequenas.

        Call RemoverModeloComprovanteDirf()

    End Sub
    ''' <summary>
    ''' Only the row with the highest ID is read, and only when that row is for 2019. If a later
    ''' year's template exists, nothing is read or replaced.
    ''' </summary>
    Private Sub RemoverModeloComprovanteDirf()
        Dim arquivoModelo As String = String.Empty
        Dim nomeModelo As String = "CR2019_V1"
        Dim mensagemErro As String = "Ocorreu um erro ao atualizar o modelo do comprovante da DIRF 2019."
        Dim rs As VBLibrary.DAORecordset = Nothing
        Try
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS" &
                        " FROM COMPROVANTERENDIMENTOS_MODELOS" &
                        " WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) AND NR_ANO_COMPROVANTERENDIMENTOS = 2019"

            If supCreateRecordset(glbSQL, enExecucaoSQL.esNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             SULibrary.TipoRecordset.trDynaset, glbPlataforma, rs) = enStatus.stError Then Throw New Exception()

            If Not rs.EOF Then
                ' The stored path is reused as the file location, and the Finally block deletes
                ' that file, so the file exists only during this method.
                arquivoModelo = rs("DS_MODELO_COMPROVANTERENDIMENTOS").Value

                If ExtrairArquivoRes(arquivoModelo, nomeModelo) Then
                    ' Exit Sub still runs the Finally block.
                    If Dir6(arquivoModelo) = String.Empty Then Exit Sub

                    ' atualiza o modelo antigo com o novo (notificando usuários com modelo antigo, sobre o fato ao importar o modelo)
                    rs.Edit()
                    ' The file contents are written into the same row between Edit and Update, so
                    ' the row keeps its ID and year.
                    Call supGravaArquivoBanco(arquivoModelo, rs("MD_MODELO_COMPROVANTERENDIMENTOS"))
                    rs.Update()

                End If
            End If

        Catch ex As Exception
            Throw New Exception(mensagemErro, ex.InnerException)
        Finally
            If Not String.IsNullOrEmpty(arquivoModelo) Then Kill(arquivoModelo)
            rs.Close()
        End Try
    End Sub


End Class
