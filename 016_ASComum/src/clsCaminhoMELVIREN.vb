Imports System.IO
Imports VBLibrary
Imports SULibrary

Public Class clsCaminhoMELVIREN
    'Banco de Dados de Origem dos dados do MELVIREN
    Private locDatabaseODBCIAPR As DAODatabase

    Public Property CaminhoIni As String
    Public Property NomeBase As String

    Public Sub New(caminhoIni As String, nomeBase As String)

        Me.CaminhoIni = caminhoIni
        Me.NomeBase = nomeBase
    End Sub

    Public Function ValidaCaminhoMELVIREN() As Boolean 'Abre conexão com o Banco de Dados para buscar informações da Apólice

        ' A non-blank NomeBase returns True at once, so the ini folder is neither checked nor
        ' opened again.
        If Trim(Me.NomeBase) <> Nothing Then
            Return True
        ElseIf Trim(Me.CaminhoIni) = Nothing Then
            Return False
        ElseIf Not File.Exists(Me.CaminhoIni & "\MELVIREN.ini") Then
            Return False
        ElseIf Not Me.AbreConexaoMELVIREN Then
            Return False
        Else

            ' NomeBase is filled from the connection just opened. Later calls then take the first
            ' branch and return True.
            Me.NomeBase = funRetornaNomeBanco(Me.locDatabaseODBCIAPR.Connect)

            Return True
        End If
    End Function

    Private Function funAbreBancoMELVIREN() As Boolean
        'Funcão para abrir o banco de dados ODBC definido pelo CaminhoIni informado

        If Not supAbreBancoDadosODBC(Me.CaminhoIni & If(Right(Me.CaminhoIni, 1) = "\", "", "\") & "MELVIREN.INI", _
                                     "ODBC32", locDatabaseODBCIAPR) Then
            Return False
        End If

        Return True
    End Function

    Public Function SelecionaCaminhoIniMELVIREN(ByVal parProduto As String, ByVal parNomeCia As String) As Boolean
        'Objetivo : Cadastro e a verificação do caminho do MELVIREN para processamentos posteriores

        Dim locNomeMELVIREN As String 'Variavel de processamentos

        locNomeMELVIREN = parNomeCia & " " & parProduto

        supMsgBox("Olá." & vbCrLf & _
              "O " & locNomeMELVIREN & " possui integração com " & parNomeCia & " MELVIREN." & vbCrLf & _
              "Identificamos que a configuração que indica o caminho de integração com o " & parNomeCia & " MELVIREN não está correto." & _
              vbCrLf & "Informe a pasta onde consta o arquivo de inicialização (*.Ini) do MELVIREN para ter acesso ao sistema.", vbExclamation, "")

        Dim lclsFolderBrowser As New clsSelecionaDiretorio("*.Ini do MELVIREN" & System.Environment.NewLine & _
                                                           "Informe a pasta do arquivo de inicialização (*.Ini) do MELVIREN.", "", False)

        ' The chosen folder replaces CaminhoIni before validation and stays set even if validation
        ' fails. If NomeBase is already filled, validation returns True without looking at this
        ' folder.
        Me.CaminhoIni = lclsFolderBrowser.selecionaDiretorio()

        If Not ValidaCaminhoMELVIREN() Then

            Return False

        End If

        Return True

    End Function

    Public Function AbreConexaoMELVIREN() As Boolean

        ' With an empty CaminhoIni nothing is opened here. The result then depends only on whether
        ' a database was opened before.
        If Me.CaminhoIni <> "" Then

            If Not funAbreBancoMELVIREN() Then
                Return False
            End If

        End If

        'Notifica se não está retornando o data access para o MELVIREN
        'Não tem necessidade pois a função lhe da as mensagem
        If VB6VariantMethods.IsEmpty6(locDatabaseODBCIAPR) Then
            Return False
        End If

        Return True
    End Function

End Class
