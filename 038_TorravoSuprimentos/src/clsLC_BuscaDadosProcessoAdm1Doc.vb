''' <summary>
''' Looks up a processo licitatório by year and number, resolves its main contracting body for the
''' given fiscal year, and appends one row to retorno with that body's 1Doc module code, module
''' description and key. Control runs ValidaCampos, then a PKID query on PROCESSOLICITATORIO, then
''' RetornaOrgaoPrincipalInstrumentoContratual, then an optional MODULO_1DOC query. A missing
''' process or module is reported through LancaMsgInterrupcao, while a missing body or module id
''' only leaves output fields at their defaults.
''' </summary>
Public Class clsLC_BuscaDadosProcessoAdm1Doc

    Public Shared Sub Executa(dados As SULibrary.clsContainer, retorno As SULibrary.clsContainer)
        ValidaCampos(dados, retorno)

        Dim intAnoExercicio As Short = dados.FieldByName("dtAnoExercicio").AsShort
        Dim intAnoProcesso As Short = dados.FieldByName("dtAnoProcesso").AsShort
        Dim intNrProcesso As Integer = dados.FieldByName("nrProcesso").AsInteger

        Dim intProcesso As Integer
        Using query = [AS].Comum.clsQuery.NewRaw("")
            query.Append("SELECT PKID")
            query.Append("  FROM PROCESSOLICITATORIO")
            query.Append($" WHERE dtAnoProcesso = {intAnoProcesso}")
            query.Append($"   AND nrProcesso = {intNrProcesso}")
            query.Open("", -1)
            If Not query.HasRecords Then
                [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao($"Não foi possível localizar o processo licitatório {intNrProcesso}/{intAnoProcesso}.", Nothing)
            End If

            ' intProcesso is the only value carried out of this query and is the key for the body
            ' lookup below.
            intProcesso = query.Field("PKID").AsInteger
        End Using

        ' instr may be Nothing, which is why every use of it below sits inside the IsNot Nothing
        ' check.
        Dim instr = Torravo.LC.clsINSCON_RepOrgao.RetornaOrgaoPrincipalInstrumentoContratual(intProcesso, intAnoExercicio)

        Dim shortIdModulo1doc As Short
        Dim strDsModulo1doc As String
        Dim strDadosChave As String

        If instr IsNot Nothing Then
            If instr.ObjOrgao.IdModulo1Doc IsNot Nothing Then
                Using query = [AS].Comum.clsQuery.NewRaw("")
                    query.Append("SELECT CODIGO")
                    query.Append("     , DESCRICAO")
                    query.Append("  FROM MODULO_1DOC")
                    query.Append($" WHERE ID = {instr.ObjOrgao.IdModulo1Doc}")
                    query.Open("", -1)
                    If Not query.HasRecords Then
                        [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao($"Não foi possível localizar o módulo 1Doc ({instr.ObjOrgao.IdModulo1Doc}).", Nothing)
                    End If

                    shortIdModulo1doc = query.Field("CODIGO").AsShort
                    strDsModulo1doc = query.Field("DESCRICAO").AsString
                End Using
            End If

            ' The key is read even when IdModulo1Doc is Nothing, so a body with no module still
            ' returns its key, with idModulo1Doc 0 and dsModulo1Doc Nothing.
            strDadosChave = instr.ObjOrgao.Chave1Doc
        End If

        ' One row is appended on every path; when instr is Nothing the locals were never assigned,
        ' so the row holds 0, Nothing and Nothing.
        retorno.Insert()
        retorno.Fields("idModulo1Doc").AsShort = shortIdModulo1doc
        retorno.Fields("dsModulo1Doc").AsString = strDsModulo1doc
        retorno.Fields("dsChave1Doc").AsString = strDadosChave
    End Sub

    Private Shared Sub ValidaCampos(dados As SULibrary.clsContainer, retorno As SULibrary.clsContainer)
        clsASComponenteService.ValidaCampo(dados, retorno, "dtAnoExercicio", "Ano do Exercício")
        clsASComponenteService.ValidaCampo(dados, retorno, "dtAnoProcesso", "Ano do Processo Licitatório")
        clsASComponenteService.ValidaCampo(dados, retorno, "nrProcesso", "Número do Processo Licitatório")
    End Sub

End Class
