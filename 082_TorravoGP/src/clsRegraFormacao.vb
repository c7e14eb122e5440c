' Checks that a person's latest occurrence of event 1 carries an eSocial education level. When it
' does not, the rule reports one error and returns False. The level is read from the
' EventoOcorrencia row that matches the newest EventoFuncional entry for the person in dados. A
' single shared instance is handed out by getInstance.
Option Explicit On
Imports VBLibrary
Imports SULibrary
Public Class clsRegraFormacao
  Implements clsRegra

    Private Shared objSingleton As clsRegraFormacao

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraFormacao
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraFormacao()
        End If
        Return objSingleton
    End Function


    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset

        Dim util As New clsRegrasUtils
        Dim regra As New clsRegraValidaCampo
        Dim validacao As New clseSocialValida

        ' Content rejected by ValidaConteudoInvalido needs no check, so the rule returns True.
        If Not (util.ValidaConteudoInvalido(invalidContent, itemValidacao)) Then
            Return True

        Else
            ' Coalesce maps a null level to 0. TOP 1 with ORDER BY dtEventoOcorrencia DESC keeps
            ' only the newest event, so an older filled-in record cannot hide an empty current
            ' one. Val turns a non-numeric cdPessoa into 0 before it enters the SQL text.
            If Not supCreateRecordset("SELECT TOP 1 Coalesce(EO.cdGrauInstrucaoeSocial,0) cdGrauInstrucaoeSocial" &
                                         "  FROM EventoFuncional EF" &
                                         "       INNER JOIN EventoOcorrencia EO ON EO.cdEvento = EF.cdEvento AND EO.cdOcorrencia = EF.cdOcorrencia" &
                                         " WHERE EF.cdPessoa = " & Val("" & dados.Fields("cdPessoa").Value) &
                                         "   AND EF.cdEvento = 1" &
                                         " ORDER BY EF.dtEventoOcorrencia DESC", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then

                ' No row at all and a level of 0 get the same message, since both leave no usable
                ' education level.
                If Not rs.EOF Then
                    If rs.Fields("cdGrauInstrucaoeSocial").Value = 0 Then
                        Relatorio.AdicionarMensagemRelatorio("Grau de Instrução não informado ou cadastrado incorretamente.", itemValidacao.GetToaster())
                        itemValidacao.AumentaQuantidadeErros(1)
                        Return False
                    End If
                Else
                    Relatorio.AdicionarMensagemRelatorio("Grau de Instrução não informado ou cadastrado incorretamente.", itemValidacao.GetToaster())
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If

                Return True

            End If
        End If

    End Function


End Class
