' Runs a maintenance SQL script inside a transaction, then writes hashes for every row the script
' inserted or updated in a DAO table. First it creates a tracking table and an after-insert/update
' trigger on each DAO table that records the table name and row ID. After the script runs, it
' walks the tracking rows, loads each record by ID and calls GravaHash. It then drops the triggers
' and the table and commits. Any exception rolls everything back and is rethrown. OnExecutaScript
' wraps this in a progress window and marks the event handled.
Imports VBLibrary

Public Class clsScriptManutencaoIntercept

    Private ObjFindSubclasses As clsFindSubclasses
    Public Sub New(pObjFindSubclasses As clsFindSubclasses)
        ObjFindSubclasses = pObjFindSubclasses
    End Sub

    Private Class clsTabela
        Public Nome As String
        Public Classe As Type
    End Class

    Private Function GetTabelasComHash() As List(Of clsTabela)
        Dim lstRet As New List(Of clsTabela)

        ' Carrega todas as tabelas que possuem classes derivadas da classe base com os campos de HASH
        For Each t In ObjFindSubclasses.Find(Of clsBaseDAO)()
            ' clsDAO_HASH is skipped, so its table gets no trigger and its rows are never
            ' rehashed.
            If Not t.Equals(GetType(clsDAO_HASH)) Then

                Dim objDAO As clsBaseDAO
                ' Failure to instantiate is rethrown with the class name, keeping the original as
                ' the inner exception.
                Try
                    objDAO = DirectCast(Activator.CreateInstance(t), clsBaseDAO)
                Catch ex As Exception
                    Throw New Exception(
                        String.Format("Erro ao criar instância da classe '{0}'", t.Name), ex)
                End Try

                Dim objT As New clsTabela
                objT.Nome = objDAO.NomeTabela
                objT.Classe = objDAO.GetType

                lstRet.Add(objT)
            End If
        Next
        Return lstRet
    End Function

    Public Sub OnExecutaScript(sender As Object, e As SULibrary.clsConexoes.ScriptArgs)
        Dim objProgresso As New SULibrary.clsProgresso
        With objProgresso
            .Titulo = "Execução de Script"
            .TipoImagem = SULibrary.enuImagemProgresso.Progresso
            .BotaoCancela = False
            .MostraJanela()
        End With

        Try

            Internal_ExecutaScript(e.Script, objProgresso)

        Finally
            objProgresso.EscondeJanela()
        End Try

        ' Set only when the script finished without an exception; otherwise the window is hidden
        ' and the exception propagates.
        e.Tratado = True

    End Sub

    Private Sub Internal_ExecutaScript(script As String, prog As SULibrary.clsProgresso)
        Dim strTmpTable = "TMP_HS_HIST"
        Dim lstTabelas = GetTabelasComHash()

        SULibrary.modSUSQL.supBeginTrans()
        Try

            ' Cria tabela temporária...
            clsSQL.Executa(String.Format("create table {0} (Tabela VARCHAR(50), ID INTEGER)", strTmpTable), 0)

            ' Cria as triggers
            For Each t In lstTabelas
                ' For table X this creates trigger _tmp_hs_mon_X, which logs 'X' and each affected
                ' ID on insert and on update; each table needs an ID column.
                clsSQL.Executa(
                    String.Format("create trigger _tmp_hs_mon_{0} on {1} after insert,update as", t.Nome, t.Nome) &
                    String.Format(" begin insert into {0} (Tabela, ID) select '{1}', ID from inserted end", strTmpTable, t.Nome), 0
                )
            Next

            prog.Mensagem(1) = "Executando script..."
            ' Runs only after every trigger exists, so all of the script's changes are captured.
            clsSQL.Executa(script, 512)

            ' Grava hash para cada registro inserido no script SQL...
            prog.Mensagem(1) = "Verificando hashs..."
            prog.BarraProgressoVisivel = True

            Dim snp As DAORecordset

            clsSQL.Consulta(String.Format("select * from {0}", strTmpTable), snp, 0)
            Try
                prog.Mensagem(2) = "Registros: " & snp.RecordCount

                prog.ValorMinimo = 0
                prog.ValorMaximo = 100

                Dim tmp = 0

                Do While Not snp.EOF

                    Dim strTmp = CStr(snp("Tabela").Value)
                    Dim intTmp = CInt(snp("ID").Value)

                    Dim objDao As clsBaseDAO
                    ' The DAO class is found by matching the logged table name against the list
                    ' built earlier.
                    objDao = DirectCast(
                        Activator.CreateInstance(
                            lstTabelas.Where(Function(x) x.Nome = strTmp).FirstOrDefault.Classe
                        ), clsBaseDAO
                    )

                    objDao.InicializaPorID(intTmp)
                    objDao.GravaHash(False)

                    tmp += 1
                    ' Integer division gives a whole percentage: 3 of 8 rows gives 300 \ 8 = 37.
                    Dim val As Short = ((tmp * 100) \ snp.RecordCount)
                    If prog.Valor <> val Then prog.Valor = val

                    snp.MoveNext()
                Loop

            Finally
                snp.Close()
            End Try

            ' Apaga as triggers
            For Each t In lstTabelas
                ' Triggers and the tracking table are dropped inside the same transaction before
                ' commit.
                clsSQL.Executa(String.Format("drop trigger _tmp_hs_mon_{0}", t.Nome), 0)
            Next

            ' Apaga tabela temporária...
            clsSQL.Executa(String.Format("drop table {0}", strTmpTable), 0)

            SULibrary.modSUSQL.supCommitTrans()

        Catch ex As Exception
            ' In SQL Server the rollback also discards the triggers and tracking table created in
            ' this transaction.
            SULibrary.modSUSQL.supRollback()
            Throw
        End Try
    End Sub
End Class
