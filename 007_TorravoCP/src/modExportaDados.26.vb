' Imports an application-code mapping from a zipped export into the relation table named by the
' current row of glfListaTabelas. The import extracts one ".expdad" entry, loads it into a
' container and runs the row's delete script. It then resolves each row's three application codes
' to ids through PPACodigoAplicacao, and writes all rows with an update/insert keyed on the
' resolved ids and year before logging the operation. Two helpers fill the module-level sets
' glfNaturezasReceitasPPA and glfNaturezasDespesasPPA from the PPA nature tables, and a third
' clears the glfImportouNaturezaSIGFIS flag.
#Region " Imports "

Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports SUControls
Imports GARMETIX.Financeira.Dominio.AmbienteComand
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Data.SqlClient
Imports FluentValidation
Imports Torravo.CP.ExportaDadosBO
Imports Torravo.CP.VerificaNatEstruturada
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao.DTOs
Imports GARMETIX.Financeira.CP.Aplicacao.DTO
Imports GARMETIX.Financeira.CP.Aplicacao.DTOs
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Aplicacao.DTOs
Imports GARMETIX.Financeira.Aplicacao.AutoMapper


#End Region


Partial Public Module modExportaDados


#Region " Exporta Naturezas SIGFIS "
    ''' <summary>
    ''' Returns False only when the delete script, Executar or the log call fails. It returns True
    ''' when the file does not load, when every row resolves and is written, and when some code is
    ''' missing. In that last case the messages are appended to parTabMsgErro and nothing is
    ''' written. Without parAtualizaInformacoes, the screen is refreshed by sugProcessaEventos
    ''' instead of a progress bar.
    ''' </summary>
    Function funImportaRelacionamentoCodigoAplicacao(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        ' Set only when a lookup returns 0; the loop still runs to the end, so each unresolved
        ' code gets its own message.
        Dim glfErro As Boolean
        
        Dim glfTabPPACodigoAplicacao As clsContainerDB = New clsContainerDB
        
        Dim glfSQL As String = ""
        
        ' The three code columns are declared as integers before LoadXML, so the values read from
        ' the file are typed that way.
        glfTabPPACodigoAplicacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, enuBancoFinanceira.enuFinanceiro, TipoParametro.enuPassivo)
        glfTabPPACodigoAplicacao.Data.AddField("cdAplicacaoDE", enuContainerDataType.enuTypeInteger)
        glfTabPPACodigoAplicacao.Data.AddField("cdAplicacaoPARA", enuContainerDataType.enuTypeInteger)
        glfTabPPACodigoAplicacao.Data.AddField("cdAplicacaoPARAPadrao", enuContainerDataType.enuTypeInteger)

        'DESCOMPACTAR O CONTAINER QUANDO IMPORTAR O Relacinamento de Código de Aplicação
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        ' If loading fails, the whole block is skipped and the function returns True.
        If glfTabPPACodigoAplicacao.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando De/Para Código Aplicação")
            End If

            'EXECUTA SCRIPT PARA DELETAR TABELA PARA FAZER UM INSERT COMPLETO
            If Not supExecutaSQL(glfListaTabelas.FieldByName("dsDelete").AsString, 0, glbDataBasePAODBC) Then
                Return False
            End If
            glfTabPPACodigoAplicacao.Servico = enumContainerDBServico.enuUpdateInsert
            ' The key is made of the resolved ids and the year, not the codes read from the file.
            glfTabPPACodigoAplicacao.CamposChave = "idCodigoAplicacaoDE,idCodigoAplicacaoPARA,dtAnoExercicio"
            glfTabPPACodigoAplicacao.Data.MoveFirst()

            While Not glfTabPPACodigoAplicacao.Data.EOF

                ' The DE code is looked up in the row's own exercise year. For dtAnoExercicio = N,
                ' DE searches year N while PARA and PARA Padrão search year N+1.
                glfSQL = "SELECT " & "idCodigoAplicacao FROM PPACodigoAplicacao "
                glfSQL &= " WHERE cdAplicacao = " & glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoDE").AsInteger
                glfSQL &= "   AND dtAnoExercicio = " & glfTabPPACodigoAplicacao.Data.FieldByName("dtAnoExercicio").AsInteger
                ' supValorSQL returns its default 0 when no row matches, so 0 here means the code
                ' is not registered for that year.
                glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoDE").AsInteger = (supValorSQL(glfSQL, TipoParametro.enuPassivo, glbDataBasePAODBC, "idCodigoAplicacao", 0))

                If glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoDE").AsInteger = 0 Then
                    glfMsg = "Código de Aplicação DE '" & funEditaCodigoAplicacao(glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoDE").AsInteger) & "' não cadastrado."
                    subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao, parTabMsgErro, 1)
                    glfErro = True
                End If


                glfSQL = "SELECT " & "idCodigoAplicacao FROM PPACodigoAplicacao "
                glfSQL &= " WHERE cdAplicacao = " & glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoPARA").AsInteger
                ' The target code is resolved in the following year (dtAnoExercicio + 1).
                glfSQL &= "   AND dtAnoExercicio = " & glfTabPPACodigoAplicacao.Data.FieldByName("dtAnoExercicio").AsInteger + 1
                glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoPARA").AsInteger = (supValorSQL(glfSQL, TipoParametro.enuPassivo, glbDataBasePAODBC, "idCodigoAplicacao", 0))

                If glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoPARA").AsInteger = 0 Then
                    glfMsg = "Código de Aplicação PARA '" & funEditaCodigoAplicacao(glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoPARA").AsInteger) & "' não cadastrado."
                    subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao, parTabMsgErro, 1)
                    glfErro = True
                End If

                glfSQL = "SELECT " & "idCodigoAplicacao FROM PPACodigoAplicacao "
                ' The default target is also resolved in the following year, like PARA.
                glfSQL &= " WHERE cdAplicacao = " & glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoPARAPadrao").AsInteger
                glfSQL &= "   AND dtAnoExercicio = " & glfTabPPACodigoAplicacao.Data.FieldByName("dtAnoExercicio").AsInteger + 1
                glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoPARAPadrao").AsInteger = (supValorSQL(glfSQL, TipoParametro.enuPassivo, glbDataBasePAODBC, "idCodigoAplicacao", 0))

                If glfTabPPACodigoAplicacao.Data.FieldByName("idCodigoAplicacaoPARAPadrao").AsInteger = 0 Then
                    glfMsg = "Código de Aplicação PARA Padrão '" & funEditaCodigoAplicacao(glfTabPPACodigoAplicacao.Data.FieldByName("cdAplicacaoPARAPadrao").AsInteger) & "' não cadastrado."
                    subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao, parTabMsgErro, 1)
                    glfErro = True
                End If

                glfTabPPACodigoAplicacao.Data.MoveNext()
            End While

            ' The source codes are dropped after resolution so only the id columns and the other
            ' loaded fields go to Executar.
            glfTabPPACodigoAplicacao.Data.DeleteField("cdAplicacaoDE")
            glfTabPPACodigoAplicacao.Data.DeleteField("cdAplicacaoPARA")
            glfTabPPACodigoAplicacao.Data.DeleteField("cdAplicacaoPARAPadrao")

            ' Rewinds the cursor so Executar processes the rows from the first one.
            glfTabPPACodigoAplicacao.Data.MoveFirst()

            ' With any unresolved code, the function returns True without writing. The caller
            ' learns of the problem only through parTabMsgErro.
            If glfErro Then
                Return True
            End If

            ' Writes every row using the Servico and CamposChave set above.
            If Not glfTabPPACodigoAplicacao.Executar Then
                Return False
            End If

            glbFuncao = "Atualização de Informações"
            glbServico = "Inclusão De/Para Código Aplicação"
            ' The log entry is dated glbDtMovimento with type "A". A failure here returns False
            ' even though the rows are already written.
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                Return False
            End If

            ' A single increment, matching the maximum of 1 set when the file loaded.
            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            Else
                'PROCESSA EVENTOS PARA REFRESCAR A TELA
                sugProcessaEventos()
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the revenue nature set from PPANaturezaReceita. A failed query leaves a new, empty
    ''' set rather than the previous contents.
    ''' </summary>
    Private Sub subInicializaListaReceita()
        Dim glfContainer As New clsContainer

        glfNaturezasReceitasPPA = New HashSet(Of String)

        If Not glfContainer.LoadFromSQL("SELECT cdNaturezaReceita FROM PPANaturezaReceita", glbDataBasePAODBC, TipoParametro.enuPassivo, False) Then
            Exit Sub
        End If

        While Not glfContainer.EOF
            ' The Contains check keeps one entry per code, e.g. two rows with the same
            ' cdNaturezaReceita add a single element.
            If Not glfNaturezasReceitasPPA.Contains(glfContainer.Fields("cdNaturezaReceita").AsString) Then
                glfNaturezasReceitasPPA.Add(glfContainer.Fields("cdNaturezaReceita").AsString)
            End If
            glfContainer.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Same procedure as the revenue list, for PPANaturezaDespesa codes into
    ''' glfNaturezasDespesasPPA.
    ''' </summary>
    Private Sub subInicializaListaDespesa()
        Dim glfContainer As New clsContainer

        glfNaturezasDespesasPPA = New HashSet(Of String)

        If Not glfContainer.LoadFromSQL("SELECT cdNaturezaDespesa FROM PPANaturezaDespesa", glbDataBasePAODBC, TipoParametro.enuPassivo, False) Then
            Exit Sub
        End If

        While Not glfContainer.EOF
            If Not glfNaturezasDespesasPPA.Contains(glfContainer.Fields("cdNaturezaDespesa").AsString) Then
                glfNaturezasDespesasPPA.Add(glfContainer.Fields("cdNaturezaDespesa").AsString)
            End If
            glfContainer.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Only resets the module-level glfImportouNaturezaSIGFIS flag to False; no other state is
    ''' changed.
    ''' </summary>
    Sub SugInicializarImportacaoNaturezasSIGFIS()
        glfImportouNaturezaSIGFIS = False
    End Sub
    
    
#End Region
End Module
