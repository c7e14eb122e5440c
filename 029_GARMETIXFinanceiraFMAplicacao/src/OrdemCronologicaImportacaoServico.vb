' Remaps chronological-order IDs when data is imported from a file into another database.
' CarregarIdOrdemCronologica walks the imported orders and finds each published order by
' management unit and code in the target database. For each one it records a DE (file ID) to PARA
' (target ID) pair. AjustarIdOrdemCronologicaTabelasAuxiliares then rewrites the
' ID_ORDEM_CRONOLOGICA field of rows from the listed auxiliary tables through that mapping, so it
' must be called after the load has filled it. The constructor builds the mapping and the table
' list as instance fields.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class OrdemCronologicaImportacaoServico
    Implements IOrdemCronologicaImportacaoServico
    ''' <summary>
    ''' DE holds the ID read from the imported file and PARA the matching ID in the target database;
    ''' rows are added here only by CarregarIdOrdemCronologica.
    ''' </summary>
    Dim glfDeParaOrdemCronologica As clsContainer
    Dim glfDeParaTabelasOrdemCronologica As clsContainer

    ''' <summary>
    ''' Shared, so each new instance replaces the service for every instance, and any instance's
    ''' Dispose disposes the one they all hold.
    ''' </summary>
    Private Shared ordemCronologicaServico As IOrdemCronologicaServico

    ' IMPLEMENTATION OF VIRTUAL IDisposable.Dispose()
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ordemCronologicaServico.Dispose()
    End Sub

    ' IMPLEMENTATION OF VIRTUAL IDisposable.Dispose()
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        ordemCronologicaServico = New OrdemCronologicaServico(dataProviderMock)

        InicializarContainerDePara()
        PreencherContainerTabelasDePara()
    End Sub

    Private Sub InicializarContainerDePara()
        glfDeParaOrdemCronologica = New clsContainer

        With glfDeParaOrdemCronologica
            .AddField("DE", enuContainerDataType.gldtString)
            .AddField("PARA", enuContainerDataType.gldtString)
        End With

        glfDeParaTabelasOrdemCronologica = New clsContainer

        With glfDeParaTabelasOrdemCronologica
            .AddField("TABELA", enuContainerDataType.gldtText)
            .AddField("CAMPO", enuContainerDataType.gldtText)
        End With
    End Sub

    ''' <summary>
    ''' Only these two tables are remapped; containers for any other table name pass through
    ''' AjustarIdOrdemCronologicaTabelasAuxiliares unchanged.
    ''' </summary>
    Private Sub PreencherContainerTabelasDePara()
        With glfDeParaTabelasOrdemCronologica
            .Insert()
            .FieldByName("TABELA").AsString = "ORDEM_CRONOLOGICA_CAMPO_CRITERIO"
            .FieldByName("CAMPO").AsString = "ID_ORDEM_CRONOLOGICA"

            .Insert()
            .FieldByName("TABELA").AsString = "ORDEM_CRONOLOGICA_CAMPO_ORDENACAO"
            .FieldByName("CAMPO").AsString = "ID_ORDEM_CRONOLOGICA"
        End With
    End Sub

    Private Sub InsereRegistroListaDePara(parValorDe As Integer, parValorPara As Integer)
        With glfDeParaOrdemCronologica
            .Insert()
            .FieldByName("DE").AsInteger = parValorDe
            .FieldByName("PARA").AsInteger = parValorPara
        End With
    End Sub

    ''' <summary>
    ''' Rewrites parNomeCampo in every row in place: with a pair DE 7, PARA 42, a row holding 7 ends
    ''' up holding 42.
    ''' </summary>
    Private Sub AtualizarIdOrdemCronologicaContainer(parDados As clsContainer, parNomeCampo As String)
        parDados.MoveFirst()

        While Not parDados.EOF

            ' An empty mapping means no imported orders were loaded first, so no row can be
            ' translated.
            If (glfDeParaOrdemCronologica.Count = 0) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar o DExPARA (campo: " & parNomeCampo & ") da Ordem Cronológica")
            Else
                If Not glfDeParaOrdemCronologica.Locate("DE", parDados.FieldByName(parNomeCampo).AsInteger) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar o DExPARA (campo: " & parNomeCampo & ") da Ordem Cronológica (ID: " & parDados.FieldByName(parNomeCampo).AsInteger & ")")
                End If

                ' Reads PARA from the row Locate found, so it depends on Locate leaving the
                ' mapping positioned on the match.
                parDados.FieldByName(parNomeCampo).AsInteger = glfDeParaOrdemCronologica.FieldByName("PARA").AsInteger
            End If

            parDados.MoveNext()

        End While

        ' Rewinds so the caller reads the adjusted container from its first row.
        parDados.MoveFirst()

    End Sub

    ''' <summary>
    ''' Returns True whether or not the table is listed.
    ''' </summary>
    Public Function AjustarIdOrdemCronologicaTabelasAuxiliares(parTabela As String, ByRef parContainer As clsContainer) As Boolean Implements IOrdemCronologicaImportacaoServico.AjustarIdOrdemCronologicaTabelasAuxiliares

        If glfDeParaTabelasOrdemCronologica.Locate("TABELA", parTabela) Then
            AtualizarIdOrdemCronologicaContainer(parContainer, glfDeParaTabelasOrdemCronologica.FieldByName("CAMPO").AsString)
        End If

        Return True
    End Function

    Public Function CarregarIdOrdemCronologica(parDadosArquivo As clsContainer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaImportacaoServico.CarregarIdOrdemCronologica
        Dim lPPA As OrdemCronologicaViewModel
        Dim lSErv As IOrdemCronologicaServico = New OrdemCronologicaServico

        ' An empty file leaves the mapping empty and adds nothing.
        If parDadosArquivo.Count = 0 Then
            Return True
        End If

        parDadosArquivo.MoveFirst()

        While Not parDadosArquivo.EOF

            ' Looks the order up among published ones by management unit and CODIGO in
            ' parDataBasePPA, through a local service built with the default constructor rather
            ' than the shared field.
            lPPA = lSErv.ObterPublicadaPorCodigo(parDadosArquivo.FieldByName("CD_UNIDADE_GESTORA").AsInteger, parDadosArquivo.FieldByName("CODIGO").AsInteger, parDataBasePPA)

            If lPPA Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizada a Ordem Cronológica " & parDadosArquivo.FieldByName("CODIGO").AsInteger)
            End If

            InsereRegistroListaDePara(parDadosArquivo.FieldByName("ID").AsInteger, lPPA.Id)
            parDadosArquivo.MoveNext()
        End While

        Return True
    End Function

End Class
