' Imports a SIOPE CSV export in two passes and republishes what it finds as events. Importar first
' reads configuration through CsvReaderSiopeConf, whose handlers fill dictionaries of parametrized
' teaching types and subfunctions keyed by name and by id. It then reads the data file through
' CsvReader, whose CamposLidos handler groups "T" title rows and "V" value rows into revenue and
' expense planilhas with shared naturezas. Afterwards the parametrized catalogue is re-emitted,
' every revenue planilha is emitted, and each expense planilha is emitted only if its teaching
' type and subfunction map to parametrized ones. The dictionaries are fields that Importar never
' clears, so a second call adds to the first call's data.
Imports VB = Microsoft.VisualBasic
Imports System

Imports VBLibrary

Public Class CsvReaderSIOPE


    ''' <summary>
    ''' Every event passes an Erro ByRef; a handler reports failure by setting a non-zero Numero,
    ''' which the matching subDisparar method turns into a raised error.
    ''' </summary>
    Public Event TipoEnsinoSiopeEncontrado(ByRef sender As CsvReaderSIOPE, ByRef parTipoEnsinoSiope As TipoEnsinoSiope, ByRef parErro As Erro)

    Public Event SubFuncaoSiopeEncontrado(ByRef sender As CsvReaderSIOPE, ByRef parSubFuncaoSiope As SubfuncaoSiope, ByRef parErro As Erro)

    Public Event PlanilhaDespesaEncontrada(ByRef sender As CsvReaderSIOPE, ByRef parIdPlanilhaDespesa As Object, ByRef parTipoEnsinoSiope As TipoEnsinoSiope, ByRef parSubFuncaoSiope As SubfuncaoSiope, ByRef parErro As Erro)

    Public Event LeituraPlanilhaDespesaFinalizada(ByRef sender As CsvReaderSIOPE, ByRef parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa, ByRef parErro As Erro)

    Public Event LeituraPlanilhaReceitaFinalizada(ByRef sender As CsvReaderSIOPE, ByRef parPlanilhaSiopeReceita As PlanilhaSiopeReceita, ByRef parErro As Erro)

    Public Event LeituraTerminada(ByRef sender As CsvReaderSIOPE, ByRef parErro As Erro)

    Public Event LeituraIniciada(ByRef sender As CsvReaderSIOPE, ByRef parErro As Erro)

    ''' <summary>
    ''' parMensagem arrives already prefixed with the current step text held in
    ''' glfPassosParaProgresso.
    ''' </summary>
    Public Event ProgressoAlterado(ByRef sender As CsvReaderSIOPE, ByRef parMensagem As String, ByRef parPercentagemProgresso As Double, ByRef parErro As Erro)

    Public Event ParametroEncontrado(sender As CsvReaderSIOPE, parParametro As ParametroSiope, ByRef parErro As Erro)

    ''' <summary>
    ''' Replaced by a new instance on every Importar call; the properties below delegate to it, so
    ''' they need Importar to have run first or they find Nothing.
    ''' </summary>
    Private WithEvents glfLeitorCSV As CsvReader

    ''' <summary>
    ''' Its events fill the parametrized dictionaries before the data file is read.
    ''' </summary>
    Private WithEvents glfLeitorCSVConfiguracoes As CsvReaderSiopeConf

    ''' <summary>
    ''' Filled from configuration events: by description, for matching the names taken from title
    ''' rows.
    ''' </summary>
    Private glfDicionarioTipoEnsinoSiopeParametrizadoPorNome As New VB6Dictionary
    Private glfDicionarioSubFuncaoSiopeParametrizadoPorNome As New VB6Dictionary
    ''' <summary>
    ''' Keyed by Trim(CStr(Id)); funConverterTipoensinoSubfuncaoSiope looks entries up by this same
    ''' string form.
    ''' </summary>
    Private glfDicionarioTipoEnsinoSiopeParametrizadoPorId As New VB6Dictionary
    Private glfDicionarioSubFuncaoSiopeParametrizadoPorId As New VB6Dictionary
    ''' <summary>
    ''' Planilhas built from "V" rows, keyed by the planilha id text; only id "1" goes into the
    ''' revenue dictionary.
    ''' </summary>
    Private glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha As New VB6Dictionary
    Private glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha As New VB6Dictionary
    ''' <summary>
    ''' One shared object per formatted nature code, so a code seen in several planilhas appears as
    ''' the same instance in each Naturezas list.
    ''' </summary>
    Private glfDicionarioNaturezasSiopeDespesaPorCodigo As New VB6Dictionary
    Private glfDicionarioNaturezasSiopeReceitaPorCodigo As New VB6Dictionary
    ''' <summary>
    ''' Teaching types taken from title rows, with local ids 0, 1, 2… in first-seen order; later
    ''' replaced by parametrized entries.
    ''' </summary>
    Private glfDicionarioTipoEnsinoSiopeNoArquivoPorNome As New VB6Dictionary

    ''' <summary>
    ''' Not created here; subAtribuirTipoEnsinoSubfuncaoSiope creates it on first use.
    ''' </summary>
    Private glfDicionarioSubFuncaoSiopeNoArquivoPorNome As VB6Dictionary

    ''' <summary>
    ''' Keeps the first parameter received for each IdPlanilha; later ones with the same id are
    ''' still forwarded but not stored.
    ''' </summary>
    Private glfDicionarioParametroPorIdPlanilha As New VB6Dictionary

    ''' <summary>
    ''' Last title text read from a two-field "T" row; value rows use it for the planilha directory
    ''' and for deriving teaching type and subfunction.
    ''' </summary>
    Private glfUltimaLinhaDeTitulo As String = ""

    ''' <summary>
    ''' Step label such as "Passo [3 de 7] " prepended to every progress message while that step
    ''' runs.
    ''' </summary>
    Private glfPassosParaProgresso As String = ""

    Public ReadOnly Property LinhaAtual() As String
        Get
            LinhaAtual = Me.glfLeitorCSV.LinhaAtual()
        End Get
    End Property

    Public ReadOnly Property posicaoFinal() As Integer
        Get
            Return Me.glfLeitorCSV.posicaoFinal
        End Get
    End Property


    Public ReadOnly Property PosicaoAtualEstimada() As Integer
        Get
            PosicaoAtualEstimada = Me.glfLeitorCSV.PosicaoAtualEstimada
        End Get
    End Property

    Public ReadOnly Property NumeroLinhaAtual() As Integer
        Get
            Return Me.glfLeitorCSV.NumeroLinhaAtual()
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the inner reader, so it is only usable after Importar has created
    ''' glfLeitorCSV.
    ''' </summary>
    Public Property ArquivoDeEntrada() As String
        Get
            ArquivoDeEntrada = Me.glfLeitorCSV.ArquivoDeEntrada
        End Get
        Set(ByVal value As String)
            Me.glfLeitorCSV.ArquivoDeEntrada = value
        End Set
    End Property

    ''' <summary>
    ''' Only stops the data reader; the configuration reader is not cancelled here.
    ''' </summary>
    Public Sub Cancela()
        Me.glfLeitorCSV.Cancela()
    End Sub

    ''' <summary>
    ''' Order matters: configuration must be read before the data file, and the data file before
    ''' steps 3–6, because each step reads dictionaries filled by the one before. On any error the
    ''' reader is cancelled and the error is raised again to the caller.
    ''' </summary>
    Public Function Importar(ByVal parFullPath As String) As Boolean

        On Error GoTo Em_Erro

        ' Fresh readers per call; the dictionaries below are not reset, so a repeated import
        ' merges into earlier results.
        glfLeitorCSV = New CsvReader()

        glfLeitorCSVConfiguracoes = New CsvReaderSiopeConf()

        glfPassosParaProgresso = "Passo [1 de 7] "

        ' Raises TipoEnsinoSiopeEncontrado, SubFuncaoSiopeEncontrado and ParametroEncontrado,
        ' handled at the end of this class.
        glfLeitorCSVConfiguracoes.Importar()

        glfPassosParaProgresso = "Passo [2 de 7] "

        ' Each parsed row arrives through glfLeitorCSV_CamposLidos, which builds the planilha
        ' dictionaries.
        glfLeitorCSV.Importar(parFullPath)

        glfPassosParaProgresso = "Passo [3 de 7] "

        ' Re-emits each parametrized teaching type to this class's listeners before any planilha
        ' is emitted.
        If funProcessarTipoEnsinoParametrizado(glfDicionarioTipoEnsinoSiopeParametrizadoPorId) = False Then
            GoTo Em_Erro
        End If

        glfPassosParaProgresso = "Passo [4 de 7] "

        If funProcessarSubfuncaoParametrizado(glfDicionarioSubFuncaoSiopeParametrizadoPorId) = False Then
            GoTo Em_Erro
        End If

        glfPassosParaProgresso = "Passo [5 de 7] "

        ' Revenue planilhas are emitted before expense planilhas.
        If funProcessarPlanilhasDeReceita() = False Then
            GoTo Em_Erro
        End If

        glfPassosParaProgresso = "Passo [6 de 7] "

        If funProcessarPlanilhasDeDespesa() = False Then
            GoTo Em_Erro
        End If

        Return True

' Reached by On Error or by an explicit GoTo; both paths end in a re-raise, so the function
' returns True or throws.
Em_Erro:

        If glfLeitorCSV IsNot Nothing Then
            glfLeitorCSV.Cancela()
        End If

        ' Re-raises with the current Err values so the caller sees the original number, source and
        ' description.
        VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)

    End Function

    ''' <summary>
    ''' Walks the dictionary keys and raises one event per stored value; an empty dictionary raises
    ''' nothing and still returns True.
    ''' </summary>
    Private Function funProcessarTipoEnsinoParametrizado(ByVal parDicionarioTipoEnsinoSiopeParametrizadoPorId As VB6Dictionary) As Boolean

        Dim c_Id As Object = Nothing
        Dim l_TipoEnsinoSiope As TipoEnsinoSiope

        Try
            For Each c_Id In parDicionarioTipoEnsinoSiopeParametrizadoPorId
                l_TipoEnsinoSiope = CType(parDicionarioTipoEnsinoSiopeParametrizadoPorId.Item(c_Id), TipoEnsinoSiope)
                subDispararTipoEnsinoSiopeEncontrado(l_TipoEnsinoSiope)
            Next
            Return True
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the teaching-type pass, applied to the parametrized subfunctions keyed by
    ''' id.
    ''' </summary>
    Private Function funProcessarSubfuncaoParametrizado(ByVal parDicionarioSubFuncaoSiopeParametrizadoPorId As VB6Dictionary) As Boolean

        Dim c_Id As Object = Nothing
        Dim l_SubFuncaoSiope As SubfuncaoSiope

        Try
            For Each c_Id In parDicionarioSubFuncaoSiopeParametrizadoPorId
                l_SubFuncaoSiope = CType(parDicionarioSubFuncaoSiopeParametrizadoPorId.Item(c_Id), SubfuncaoSiope)
                subDispararSubFuncaoSiopeEncontrado(l_SubFuncaoSiope)
            Next
            Return True
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Emits each revenue planilha and reports progress as i of total; with one planilha per key,
    ''' i/qtde*100 reaches 100 on the last one, e.g. 2 of 4 gives 50.
    ''' </summary>
    Private Function funProcessarPlanilhasDeReceita() As Boolean

        Dim parPlanilhaSiopeReceita As PlanilhaSiopeReceita
        Dim mensagem As String = ""
        Dim i As Int16

        Try
            ' Convert.ToInt16 throws OverflowException if the dictionary holds more than 32767
            ' planilhas.
            Dim qtdePlanilhas As Int16 = Convert.ToInt16(glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha.Count)
            For Each l_PlanilhaSiopeReceista As Object In glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha.Items()
                i += 1S
                parPlanilhaSiopeReceita = CType(l_PlanilhaSiopeReceista, PlanilhaSiopeReceita)
                subDispararLeituraPlanilhaReceitaFinalizada(parPlanilhaSiopeReceita)
                mensagem = mensagem & "Processando Planilha do SIOPE [" & i & " de " & qtdePlanilhas & "]"
                subDispararProgressoAlterado(mensagem, CDbl((i / qtdePlanilhas) * 100))
            Next
            Return True

        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try


    End Function

    ''' <summary>
    ''' Emits only expense planilhas whose teaching type and subfunction can be mapped; progress
    ''' still advances for those that are skipped, so it reaches 100 either way.
    ''' </summary>
    Private Function funProcessarPlanilhasDeDespesa() As Boolean

        Dim parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa
        Dim mensagem As String = ""
        Dim i As Int16


        Try

            Dim qtdePlanilhas As Int16 = Convert.ToInt16(glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha.Count)

            For Each l_PlanilhaSiopeDespesa As Object In glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha.Items()
                i += 1S
                parPlanilhaSiopeDespesa = CType(l_PlanilhaSiopeDespesa, PlanilhaSiopeDespesa)
                ' On success this call has already swapped the planilha's file-local objects for
                ' parametrized ones, so listeners receive the parametrized entries.
                If (funConverterTipoensinoSubfuncaoSiope(parPlanilhaSiopeDespesa)) Then
                    subDispararLeituraPlanilhaDespesaFinalizada(parPlanilhaSiopeDespesa)
                End If
                mensagem = "Processando Planilha do SIOPE [" & i & " de " & qtdePlanilhas & "]"
                subDispararProgressoAlterado(mensagem, CDbl((i / qtdePlanilhas) * 100))
            Next
            Return True
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Maps the file-local teaching type and subfunction to parametrized entries by description,
    ''' then resolves each through the by-id dictionary. If the teaching-type name is unknown, the
    ''' subfunction's description is tried as a teaching-type name. In every path the subfunction's
    ''' own description must also be a parametrized subfunction name, or the result is False and the
    ''' planilha is left unmapped.
    ''' </summary>
    Private Function funConverterTipoensinoSubfuncaoSiope(ByVal parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa) As Boolean

        Dim lTipoEnsinoSiope As TipoEnsinoSiope
        Dim lSubfuncaoSiope As SubfuncaoSiope
        Dim lIdTipoEnsino As String = ""
        Dim lTpEnsino As String = ""
        Dim lIdSubFuncao As String = ""
        Dim lSubFuncao As String = ""

        Try

            lIdTipoEnsino = CStr(parPlanilhaSiopeDespesa.TipoEnsinoSiope.Id)
            lTpEnsino = parPlanilhaSiopeDespesa.TipoEnsinoSiope.Descricao
            lIdSubFuncao = CStr(parPlanilhaSiopeDespesa.SubFuncaoSiope.Id)
            lSubFuncao = parPlanilhaSiopeDespesa.SubFuncaoSiope.Descricao
            ' Grava a Planilha com o ID do Tipo de Ensino e sua Subfuncao
            If (Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Exists(lTpEnsino)) Then
                ' The by-name entry supplies the id; the stored object is then taken from the
                ' by-id dictionary, which keeps the first object registered for that id.
                lTipoEnsinoSiope = CType(Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Item(lTpEnsino), TipoEnsinoSiope)
                parPlanilhaSiopeDespesa.TipoEnsinoSiope = CType(Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorId.Item(Trim(CStr(lTipoEnsinoSiope.Id))), TipoEnsinoSiope)
                If (Me.glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Exists(lSubFuncao)) Then
                    lSubfuncaoSiope = CType(Me.glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Item(lSubFuncao), SubfuncaoSiope)
                    parPlanilhaSiopeDespesa.SubFuncaoSiope = CType(Me.glfDicionarioSubFuncaoSiopeParametrizadoPorId.Item(Trim(CStr(lSubfuncaoSiope.Id))), SubfuncaoSiope)
                    Return True
                Else
                    Return False
                End If
            ElseIf (Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Exists(lSubFuncao)) Then
                lTipoEnsinoSiope = CType(Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Item(lSubFuncao), TipoEnsinoSiope)
                parPlanilhaSiopeDespesa.TipoEnsinoSiope = CType(Me.glfDicionarioTipoEnsinoSiopeParametrizadoPorId.Item(Trim(CStr(lTipoEnsinoSiope.Id))), TipoEnsinoSiope)
                If (Me.glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Exists(lSubFuncao)) Then
                    lSubfuncaoSiope = CType(Me.glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Item(lSubFuncao), SubfuncaoSiope)
                    parPlanilhaSiopeDespesa.SubFuncaoSiope = CType(Me.glfDicionarioSubFuncaoSiopeParametrizadoPorId.Item(Trim(CStr(lSubfuncaoSiope.Id))), SubfuncaoSiope)
                    Return True
                Else
                    Return False
                End If
            Else
                ' Neither description is a parametrized teaching type; the caller skips this
                ' planilha.
                Return False

            End If

        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches each parsed row by its first field: "T" for title rows and "V" for value rows;
    ''' rows with any other marker are ignored.
    ''' </summary>
    Private Sub glfLeitorCSV_CamposLidos(ByRef sender As CsvReader, ByRef Valores() As String, ByRef parErro As Erro) Handles glfLeitorCSV.CamposLidos

        Try

            If Valores(0) = "T" Then
                'Aqui vao estar as configurações iniciais da planilha (Titulos contendo o local e descrição das planilhas)
                subProcessaTipoT(sender, Valores)

            ElseIf Valores(0) = "V" Then
                'Aqui vao star os valores com as informações necessarias para o SIOPE
                subProcessaTipoV(sender, Valores)

            End If

        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Only a row with exactly two fields (upper bound 1) updates the current title; other "T" rows
    ''' leave the previous title in place.
    ''' </summary>
    Private Sub subProcessaTipoT(sender As CsvReader, Valores() As String)

        Try

            If VB6ArrayMethods.UBound6(Valores, 1) = 1 Then
                glfUltimaLinhaDeTitulo = Valores(1)
            End If
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Expects at least five fields: index 2 is the planilha id, 3 the nature code, 4 its
    ''' description. The planilha must exist before a nature is added, so subAtribuirPlanilhasAtuais
    ''' runs first.
    ''' </summary>
    Private Sub subProcessaTipoV(ByVal sender As CsvReader, ByVal Valores() As String)
        Dim PlanilhaAtual As String = ""
        Dim CodNatureza As String = ""
        Dim DescNatureza As String = ""
        Dim natureza As String = ""

        Try
            PlanilhaAtual = Trim(Valores(2))
            CodNatureza = Trim(Valores(3))
            DescNatureza = Trim(Valores(4))
            ' realiza instanciação (somente se não estiver instanciada ainda) das planilhas (receita ou despesa, dependendo da planilhaAtual)
            subAtribuirPlanilhasAtuais(PlanilhaAtual)

            'Farei a tratativa aqui para converter receita e despesa, para evitar que na manutenção se esqueçam de converter, tornando
            ' a aplicação inteira inconsistente
            If PlanilhaAtual = "1" Then
                'Aqui é a receita
                natureza = CodNatureza
                ' Revenue codes get dots after the 3rd and 6th original characters: "1234567890"
                ' becomes "123.4567890", then "123.456.7890". A code shorter than 3 characters
                ' still gets both dots appended, e.g. "12" becomes "12..".
                natureza = Left(natureza, 3) & "." & Mid(natureza, 4)
                natureza = Left(natureza, 7) & "." & Mid(natureza, 8)
                CodNatureza = natureza

                CType(glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha.Item(PlanilhaAtual), PlanilhaSiopeReceita).PlanilhaSiope.Naturezas.Add(funAdicionarNaturezaSiopeReceita(CodNatureza, DescNatureza))

            Else
                'Aqui é despesa
                natureza = CodNatureza
                ' Expense codes get one dot after the 3rd character: "12345678" becomes
                ' "123.45678".
                natureza = Left(natureza, 3) & "." & Mid(natureza, 4)
                CodNatureza = natureza

                Dim lPlanilhaSiopeDespesa As PlanilhaSiopeDespesa = CType(glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha.Item(PlanilhaAtual), PlanilhaSiopeDespesa)
                lPlanilhaSiopeDespesa.PlanilhaSiope.Naturezas.Add(funAdicionarNaturezaSiopeDespesa(CodNatureza, DescNatureza))
                ' Runs for every expense row, so the planilha ends up with the teaching type and
                ' subfunction of the title current at its last row.
                subAtribuirTipoEnsinoSubfuncaoSiope(lPlanilhaSiopeDespesa, Me.glfUltimaLinhaDeTitulo)

            End If
            ' Integer "/" yields a Double here; a zero final position gives Infinity or NaN rather
            ' than an exception.
            subDispararProgressoAlterado("Lendo arquivo Siope, linha atual [" & VB6Methods.Format6(sender.NumeroLinhaAtual, "00000000", 0, 0) & "]", CDbl((Me.PosicaoAtualEstimada / Me.posicaoFinal) * 100))
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Creates each planilha once per id, taking the directory from the title current when its
    ''' first row is seen; CInt throws for an id that is not numeric.
    ''' </summary>
    Private Sub subAtribuirPlanilhasAtuais(ByVal parIdPlanilha As String)
        Try
            If parIdPlanilha = "1" Then
                If Me.glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha.Exists(parIdPlanilha) = False Then
                    Dim planilhaReceita As New PlanilhaSiopeReceita
                    planilhaReceita.PlanilhaSiope.IdPlanilha = CInt(parIdPlanilha)
                    planilhaReceita.PlanilhaSiope.DiretorioSistemaSIOPE = Me.glfUltimaLinhaDeTitulo
                    Me.glfDicionarioPlanilhasReceitaNoArquivoPorIdPlanilha.Add(parIdPlanilha, planilhaReceita)
                End If
            Else
                If Me.glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha.Exists(parIdPlanilha) = False Then
                    Dim planilhaDespesa As New PlanilhaSiopeDespesa
                    planilhaDespesa.PlanilhaSiope.IdPlanilha = CInt(parIdPlanilha)
                    planilhaDespesa.PlanilhaSiope.DiretorioSistemaSIOPE = Me.glfUltimaLinhaDeTitulo
                    Me.glfDicionarioPlanilhasDespesaNoArquivoPorIdPlanilha.Add(parIdPlanilha, planilhaDespesa)
                End If
            End If
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the single shared instance for a code, creating it on first sight with idNatureza 0;
    ''' a later different description for the same code is ignored.
    ''' </summary>
    Private Function funAdicionarNaturezaSiopeDespesa(ByVal parCodigoNatureza As String, ByVal parDescricaoNatureza As String) As NaturezaDespesaSiope

        Try

            If Me.glfDicionarioNaturezasSiopeDespesaPorCodigo.Exists(parCodigoNatureza) = False Then
                Dim naturezaDespesaSiope As New NaturezaDespesaSiope
                naturezaDespesaSiope.Natureza.idNatureza = 0
                naturezaDespesaSiope.Natureza.CodigoNatureza = parCodigoNatureza
                naturezaDespesaSiope.Natureza.Descricao = parDescricaoNatureza

                Me.glfDicionarioNaturezasSiopeDespesaPorCodigo.Add(parCodigoNatureza, naturezaDespesaSiope)

            End If

            Return CType(Me.glfDicionarioNaturezasSiopeDespesaPorCodigo.Item(parCodigoNatureza), NaturezaDespesaSiope)

        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Revenue counterpart of funAdicionarNaturezaSiopeDespesa, with the same
    ''' first-description-wins rule.
    ''' </summary>
    Private Function funAdicionarNaturezaSiopeReceita(ByVal parCodigoNatureza As String, ByVal parDescricaoNatureza As String) As NaturezaReceitaSiope

        Try

            If Me.glfDicionarioNaturezasSiopeReceitaPorCodigo.Exists(parCodigoNatureza) = False Then
                Dim naturezaReceitaSiope As New NaturezaReceitaSiope
                naturezaReceitaSiope.Natureza.idNatureza = 0
                naturezaReceitaSiope.Natureza.CodigoNatureza = parCodigoNatureza
                naturezaReceitaSiope.Natureza.Descricao = parDescricaoNatureza

                Me.glfDicionarioNaturezasSiopeReceitaPorCodigo.Add(parCodigoNatureza, naturezaReceitaSiope)

            End If

            Return CType(Me.glfDicionarioNaturezasSiopeReceitaPorCodigo.Item(parCodigoNatureza), NaturezaReceitaSiope)

        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Splits the title on "\" and takes the last segment as the subfunction and the one before it
    ''' as the teaching type, e.g. "A\B\C" gives subfunction "C" and type "B". Names are
    ''' deduplicated into file-local objects that funConverterTipoensinoSubfuncaoSiope later
    ''' replaces.
    ''' </summary>
    Private Sub subAtribuirTipoEnsinoSubfuncaoSiope(ByVal parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa, ByVal parUltimaLinhaDeTitulo As String)
        Dim lSeparador As String = ""
        Dim l_Indice As Int16
        Dim l_SubFuncaoSiope As String = ""
        Dim l_TipoEnsino As String = ""

        Try

            lSeparador = "\"
            ' Raises error 9998 when there is no separator; this check also guarantees at least
            ' two segments, so index l_Indice - 1 below is never negative.
            If VB.InStr(parUltimaLinhaDeTitulo, lSeparador) = 0 Then
                VB.Err.Raise(9998, "CsvReaderSIOPE", "Não foi possivel determinar TipoEnsinoSiope/SubFuncaoSiope da planilha [" & parPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha & "] na linha [" & Me.LinhaAtual & "]")
            End If

            Dim lValores As String() = VB6Methods.Split6(parUltimaLinhaDeTitulo, lSeparador, -1, CompareMethod.Binary)

            l_Indice = Convert.ToInt16(VB6ArrayMethods.UBound6(lValores, 1))
            l_SubFuncaoSiope = Trim(lValores(l_Indice))
            l_TipoEnsino = Trim(lValores(l_Indice - 1))

            If Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome Is Nothing Then
                Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome = New VB6Dictionary
            End If

            If Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome Is Nothing Then
                Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome = New VB6Dictionary
            End If

            Dim lSubFuncaoSiope As SubfuncaoSiope

            Dim lTipoEnsinoSiope As TipoEnsinoSiope

            If Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome.Exists(l_TipoEnsino) = False Then

                lTipoEnsinoSiope = New TipoEnsinoSiope

                ' Count before Add gives sequential local ids starting at 0; these are not the
                ' parametrized ids.
                lTipoEnsinoSiope.Id = Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome.Count
                lTipoEnsinoSiope.Descricao = l_TipoEnsino

                Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome.Add(l_TipoEnsino, lTipoEnsinoSiope)

            Else
                lTipoEnsinoSiope = CType(Me.glfDicionarioTipoEnsinoSiopeNoArquivoPorNome.Item(l_TipoEnsino), TipoEnsinoSiope)

            End If

            parPlanilhaSiopeDespesa.TipoEnsinoSiope = lTipoEnsinoSiope

            If Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome.Exists(l_SubFuncaoSiope) = False Then

                lSubFuncaoSiope = New SubfuncaoSiope

                lSubFuncaoSiope.Id = Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome.Count
                lSubFuncaoSiope.Descricao = l_SubFuncaoSiope

                Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome.Add(l_SubFuncaoSiope, lSubFuncaoSiope)

            Else
                lSubFuncaoSiope = CType(Me.glfDicionarioSubFuncaoSiopeNoArquivoPorNome.Item(l_SubFuncaoSiope), SubfuncaoSiope)

            End If

            parPlanilhaSiopeDespesa.SubFuncaoSiope = lSubFuncaoSiope
        Catch ex As Exception
            VB.Err.Raise(VB.Err.Number, VB.Err.Source, VB.Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, failures are written into parErro instead of being thrown,
    ''' leaving the configuration reader to decide what to do.
    ''' </summary>
    Private Sub glfLeitorCSVConfiguracoes_ParametroEncontrado(sender As CsvReaderSiopeConf, parParametro As ParametroSiope, ByRef parErro As Erro) Handles glfLeitorCSVConfiguracoes.ParametroEncontrado

        Try

            If Me.glfDicionarioParametroPorIdPlanilha.Exists(parParametro.IdPlanilha) = False Then
                Me.glfDicionarioParametroPorIdPlanilha.Add(parParametro.IdPlanilha, parParametro)
            End If

            subDispararParametroEncontrado(parParametro)

        Catch ex As Exception
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End Try

    End Sub

    ''' <summary>
    ''' The first subfunction seen for a given description or id wins in each dictionary; duplicates
    ''' are dropped without error.
    ''' </summary>
    Private Sub glfLeitorCSVConfiguracoes_SubFuncaoSiopeEncontrado(ByRef sender As CsvReaderSiopeConf, ByRef parSubFuncaoSiope As SubfuncaoSiope, ByRef parErro As Erro) Handles glfLeitorCSVConfiguracoes.SubFuncaoSiopeEncontrado

        Dim lIdSubFuncao As String = Trim(CStr(parSubFuncaoSiope.Id))

        If glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Exists(parSubFuncaoSiope.Descricao) = False Then
            glfDicionarioSubFuncaoSiopeParametrizadoPorNome.Add(parSubFuncaoSiope.Descricao, parSubFuncaoSiope)
        End If

        If glfDicionarioSubFuncaoSiopeParametrizadoPorId.Exists(lIdSubFuncao) = False Then
            glfDicionarioSubFuncaoSiopeParametrizadoPorId.Add(lIdSubFuncao, parSubFuncaoSiope)
        End If

    End Sub

    ''' <summary>
    ''' Same first-wins rule for teaching types; the id key is trimmed text, matching the lookup in
    ''' funConverterTipoensinoSubfuncaoSiope.
    ''' </summary>
    Private Sub glfLeitorCSVConfiguracoes_TipoEnsinoSiopeEncontrado(ByRef sender As CsvReaderSiopeConf, ByRef parTipoEnsinoSiope As TipoEnsinoSiope, ByRef parErro As Erro) Handles glfLeitorCSVConfiguracoes.TipoEnsinoSiopeEncontrado

        Dim lIdTipoEnsino As String = Trim(CStr(parTipoEnsinoSiope.Id))

        If glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Exists(parTipoEnsinoSiope.Descricao) = False Then
            glfDicionarioTipoEnsinoSiopeParametrizadoPorNome.Add(parTipoEnsinoSiope.Descricao, parTipoEnsinoSiope)
        End If

        If glfDicionarioTipoEnsinoSiopeParametrizadoPorId.Exists(lIdTipoEnsino) = False Then
            glfDicionarioTipoEnsinoSiopeParametrizadoPorId.Add(lIdTipoEnsino, parTipoEnsinoSiope)
        End If

    End Sub
#Region "       Empilhamento Manual de Eventos"
    ''' <summary>
    ''' Each dispatcher creates a new Erro per event, so an error set by a handler during one event
    ''' never carries over to the next.
    ''' </summary>
    Private Sub subDispararTipoEnsinoSiopeEncontrado(ByRef parTipoEnsinoSiope As TipoEnsinoSiope)

        Dim lErro As Erro

        Try

            lErro = New Erro

            RaiseEvent TipoEnsinoSiopeEncontrado(Me, parTipoEnsinoSiope, lErro)

            ' A handler signals failure with a non-zero Numero; it is raised here and reaches
            ' Importar's error path.
            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararSubFuncaoSiopeEncontrado(ByRef parSubFuncaoSiope As SubfuncaoSiope)

        Dim lErro As Erro

        Try

            lErro = New Erro

            RaiseEvent SubFuncaoSiopeEncontrado(Me, parSubFuncaoSiope, lErro)

            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararLeituraPlanilhaReceitaFinalizada(ByRef parPlanilhaSiopeReceita As PlanilhaSiopeReceita)

        Dim lErro As Erro

        Try

            lErro = New Erro

            RaiseEvent LeituraPlanilhaReceitaFinalizada(Me, parPlanilhaSiopeReceita, lErro)

            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararLeituraPlanilhaDespesaFinalizada(ByRef parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa)

        Dim lErro As Erro

        Try

            lErro = New Erro

            RaiseEvent LeituraPlanilhaDespesaFinalizada(Me, parPlanilhaSiopeDespesa, lErro)

            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Progress dispatcher; the percentage is passed on unchanged and callers compute it from 0 to
    ''' 100.
    ''' </summary>
    Private Sub subDispararProgressoAlterado(ByVal parMensagem As String, ByRef parPercentagemProgresso As Double)

        Dim lErro As Erro

        Try

            lErro = New Erro

            ' Step prefix and message are joined here, so callers pass only the message text.
            RaiseEvent ProgressoAlterado(Me, Me.glfPassosParaProgresso + parMensagem, parPercentagemProgresso, lErro)

            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Forwards configuration parameters; a non-zero Erro from a listener is raised and then caught
    ''' by the configuration handler above, which copies it into the reader's parErro.
    ''' </summary>
    Private Sub subDispararParametroEncontrado(parParametro As ParametroSiope)

        Dim lErro As Erro

        Try

            lErro = New Erro

            RaiseEvent ParametroEncontrado(Me, parParametro, lErro)

            If lErro.Numero <> 0 Then
                Err.Raise(lErro.Numero, lErro.Origem, lErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub
#End Region
End Class
