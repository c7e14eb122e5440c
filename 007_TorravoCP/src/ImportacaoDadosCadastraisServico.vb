' Maps ids from an imported data set onto the ids already stored in a database table. The mapping
' is built by matching the rows on one or more key columns. CarregarIdTabelaPrincipal walks the
' file rows and looks up each stored id through ImportacaoDadosCadastraisDao. It records each
' old-id/new-id pair in an in-memory DE/PARA container. AtualizarIdTabelaPrincipal then rewrites a
' chosen id column of a data set from that container, so it must run after the map has been
' loaded.
Imports VBLibrary
Imports SuLibrary

Public Class ImportacaoDadosCadastraisServico

    ''' <summary>
    ''' Holds the map shared by both public methods, with the file id in DE and the database id in
    ''' PARA. Only CarregarIdTabelaPrincipal fills it.
    ''' </summary>
    Private glfDeParaPrincipal As clsContainer
    Private glfNomeTabela As String
    Private glfCampoId As String
    ''' <summary>
    ''' Comma-separated list of key columns with no trimming, so "CODIGO,NOME" gives two equality
    ''' conditions.
    ''' </summary>
    Private glfCampoChave As String
    Private glfDatabase As DAODatabase

    Public Sub New(parNomeTabela As String, parCampoId As String, parCampoChave As String, parDatabase As DAODatabase)
        glfNomeTabela = parNomeTabela
        glfCampoId = parCampoId
        glfCampoChave = parCampoChave
        glfDatabase = parDatabase
        InicializarContainerDePara()
    End Sub

    Private Sub InicializarContainerDePara()
        glfDeParaPrincipal = New clsContainer

        glfDeParaPrincipal.AddField("DE", enuContainerDataType.cwInteger)
        glfDeParaPrincipal.AddField("PARA", enuContainerDataType.cwInteger)
    End Sub

    Private Sub InsereRegistroListaDePara(parValorDe As Integer, parValorPara As Integer)
        glfDeParaPrincipal.Insert()

        glfDeParaPrincipal.FieldByName("DE").AsInteger = parValorDe
        glfDeParaPrincipal.FieldByName("PARA").AsInteger = parValorPara
    End Sub

    Public Function AtualizarIdTabelaPrincipal(parDadosArquivo As clsContainer, parNomeCampo As String) As Boolean
        parDadosArquivo.MoveFirst()
        Do Until parDadosArquivo.EOF
            ' A value of zero or less is not looked up and becomes Null.
            If parDadosArquivo.FieldByName(parNomeCampo).AsInteger > 0 Then
                If Not glfDeParaPrincipal.Locate("DE", parDadosArquivo.FieldByName(parNomeCampo).AsInteger) Then
                    GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar o DExPARA (campo: " & parNomeCampo & ") da " & glfNomeTabela & " (ID: " & CStr(parDadosArquivo.FieldByName(parNomeCampo).AsInteger) & ")")
                End If

                parDadosArquivo.FieldByName(parNomeCampo).AsInteger = glfDeParaPrincipal.FieldByName("PARA").AsInteger
            Else
                parDadosArquivo.FieldByName(parNomeCampo).Value = VB6VariantMethods.Null6
            End If

            parDadosArquivo.MoveNext()
        Loop
        ' The cursor is rewound, so callers can iterate the data set again from the start.
        parDadosArquivo.MoveFirst()

        Return True
    End Function

    Public Function CarregarIdTabelaPrincipal(parDadosArquivo As clsContainer) As Boolean

        ' An empty data set leaves the map untouched.
        If parDadosArquivo.Count = 0 Then
            Return True
        End If

        Dim lclDao As New ImportacaoDadosCadastraisDao
        Dim lclValorDe As Integer
        Dim lclValorPara As Integer
        Dim lclCampos As New Dictionary(Of String, String)

        parDadosArquivo.MoveFirst()
        Do Until parDadosArquivo.EOF
            lclCampos.Clear()

            ' The same column listed twice makes Dictionary.Add throw.
            For Each lclCampo As String In glfCampoChave.Split(","c)
                lclCampos.Add(lclCampo, parDadosArquivo.FieldByName(lclCampo).AsString)
            Next

            lclValorDe = parDadosArquivo.FieldByName(glfCampoId).AsInteger
            ' Every row issues its own query against the table.
            lclValorPara = lclDao.Obter(glfNomeTabela, glfCampoId, lclCampos, glfDatabase)

            InsereRegistroListaDePara(lclValorDe, lclValorPara)

            parDadosArquivo.MoveNext()
        Loop

        Return True
    End Function

End Class
