' Loads every row of the PPACodigoAplicacao table through the PPA database connection and turns
' each one into a CodigoAplicacaoDTO. ObterTodos builds and runs the query and walks the
' recordset. ReidrataCodigoAplicacaoPeloRecordSet maps the current row and gets the formatted code
' from CodigoAplicacaoSRV. Column names come from the instance fields, so the select list and the
' row mapping use the same names.
Imports VBLibrary
Imports SULibrary

Public Class CodigoAplicacaoDAO

        Private locNomeTabelaPPACodigoAplicacao As String = "PPACodigoAplicacao"
        ''' <summary>
        ''' The field named CdAplicacao holds "idCodigoAplicacao", and the one named
        ''' CdCodigoAplicacao holds "cdAplicacao". The DTO mapping follows these values, not the
        ''' field names.
        ''' </summary>
        Private locNomeCampoCdAplicacao As String = "idCodigoAplicacao"
        Private locNomeCampoCdCodigoAplicacao As String = "cdAplicacao"
        Private locNomeCampoNmAplicacao As String = "nmAplicacao"
        Private locNomeCampoExercicio As String = "dtAnoExercicio"


        ''' <summary>
        ''' Returns an empty list when the table has no rows. A failed query raises an exception
        ''' instead of returning a partial result.
        ''' </summary>
        Public Function ObterTodos() As List(Of CodigoAplicacaoDTO)
        Dim resultado = New List(Of CodigoAplicacaoDTO)()

        Dim locSQL As New System.Text.StringBuilder()

        locSQL.AppendLine("                                                                     ")
        locSQL.AppendLine("                                                                     ")
        locSQL.AppendLine("    Select                                                           ")
        locSQL.AppendLine(String.Format("           {0}                           ", Me.locNomeCampoCdCodigoAplicacao))
        locSQL.AppendLine("         , dtAnoExercicio                                            ")
        locSQL.AppendLine("         , idAplicacao                                               ")
        locSQL.AppendLine(String.Format("         , {0}                                 ", Me.locNomeCampoNmAplicacao))
        locSQL.AppendLine("         , idVariavel                                                ")
        locSQL.AppendLine("         , idOperacao                                                ")
        locSQL.AppendLine("         , cdDetalhamentoTC                                          ")
        locSQL.AppendLine("         , cdGrupoUnidadeGestora                                     ")
        locSQL.AppendLine("         , idSituacao                                                ")
        locSQL.AppendLine(String.Format("         , {0}                                 ", Me.locNomeCampoCdAplicacao))
        locSQL.AppendLine("      from                                                           ")
        ' The database name is glbPrefixoPPA followed by "ppa", so with a prefix of X the source
        ' becomes Xppa.dbo.PPACodigoAplicacao.
        locSQL.AppendLine(String.Format("           {0}ppa.dbo.{1} ", glbPrefixoPPA, Me.locNomeTabelaPPACodigoAplicacao))
        locSQL.AppendLine("                                                                     ")
        locSQL.AppendLine("                                                                     ")

        Dim locRSConsultaRealizada As DAORecordset

        ' The recordset is read only when supConsultaSQL returns True. On False there is nothing
        ' to walk, so the method throws.
        If (Not SULibrary.modSUSQL.supConsultaSQL(locSQL.ToString(), 0, glbDataBasePAODBC, locRSConsultaRealizada)) Then
            Throw New System.Exception("Falha ao consultar dados no servidor de banco de dados")
        End If

        If (locRSConsultaRealizada.EOF = False) Then

            ' Each row is mapped before MoveNext, so every DTO reflects the row the cursor is on
            ' at that moment.
            While (locRSConsultaRealizada.EOF = False)
                resultado.Add(ReidrataCodigoAplicacaoPeloRecordSet(locRSConsultaRealizada))
                locRSConsultaRealizada.MoveNext()
            End While

            locRSConsultaRealizada.Close()
            locRSConsultaRealizada = Nothing

        End If

        Return resultado

    End Function

    ''' <summary>
    ''' Maps the current row only and does not move the cursor. DirectCast does no conversion, so
    ''' each column value must already be boxed as Integer, String or Short respectively. A database
    ''' null in any of them makes the cast throw.
    ''' </summary>
    Private Function ReidrataCodigoAplicacaoPeloRecordSet(parConsulta As DAORecordset) As CodigoAplicacaoDTO

        Dim resultado = New CodigoAplicacaoDTO()
        Dim locSRV As New CodigoAplicacaoSRV()

        resultado.cdAplicacao = DirectCast(parConsulta.Fields(Me.locNomeCampoCdAplicacao).Value, Integer)
        resultado.cdCodigoAplicacao = DirectCast(parConsulta.Fields(Me.locNomeCampoCdCodigoAplicacao).Value, Integer)
        ' A new CodigoAplicacaoSRV is created for each row to mask the code read from the
        ' cdAplicacao column.
        resultado.cdCodigoAplicacaoFormatado = locSRV.AplicarMascaraCodigoAplicacao(resultado.cdCodigoAplicacao)
        resultado.nmAplicacao = DirectCast(parConsulta.Fields(Me.locNomeCampoNmAplicacao).Value, String)
        resultado.dtAnoExercicio = DirectCast(parConsulta.Fields(Me.locNomeCampoExercicio).Value, Short)
        ' The display text is the masked code, one space, then the name. A code formatted as A
        ' with the name B gives "A B".
        resultado.cdCodigoFormatado_nmAplicacao = resultado.cdCodigoAplicacaoFormatado + " " + resultado.nmAplicacao

        Return resultado

    End Function

End Class
