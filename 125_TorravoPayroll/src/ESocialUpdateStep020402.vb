' Applies three schema changes in a fixed order, each in a private function that returns False and
' stops AtualizaVersao at its first failure. ProcessoAdmJud on the GPG connection is adjusted
' first, so the lookups made afterwards run against its updated nrProcesso column. Funcionario and
' then FuncionarioPadrao in the company database each get their reintegration column altered to
' VARCHAR(20). Their admission column is converted from text to an integer holding the matching
' ProcessoAdmJud ID. The notifier passed to AtualizaVersao is kept in lofNotificador for every
' step, and glbSQL carries each statement.
Imports SULibrary

Friend Class ESocialUpdateStep020402 : Implements IeSocialAtualizaVersao

    ''' <summary>
    ''' Error details for a failed step; only TrataErro writes them, and only the private properties
    ''' below expose them.
    ''' </summary>
    Private lofErrNumber As Double = 0
    Private lofErrDescription As String = ""
    Private lofErrSql As String = ""
    ''' <summary>
    ''' Set by AtualizaVersao. The private update functions call Notifica on it, so they must run
    ''' only after that assignment.
    ''' </summary>
    Private lofNotificador As clsNotificador
    ''' <summary>
    ''' Evaluated once when the object is created: the DATABASE value from the GPG connection
    ''' string. It qualifies ProcessoAdmJud as name.dbo.ProcessoAdmJud in statements run against the
    ''' company database.
    ''' </summary>
    Private lofNomeGPG As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

    Private ReadOnly Property ErrDescription As String
        Get
            ErrDescription = lofErrDescription
        End Get
    End Property

    Private ReadOnly Property ErrNumber As Double
        Get
            ErrNumber = lofErrNumber

        End Get
    End Property

    Private ReadOnly Property ErrSql As String
        Get
            ErrSql = lofErrSql
        End Get
    End Property

    ''' <summary>
    ''' A failing step leaves the later steps unrun, and statements already executed inside that
    ''' step are not undone here.
    ''' </summary>
    Public Function AtualizaVersao(parNotificador As clsNotificador) As Boolean Implements IeSocialAtualizaVersao.AtualizaVersao

        lofNotificador = parNotificador

        AtualizaVersao = False

        If Not AtualizaTabela_eSocialProcessoAdministrativoJudicial() Then
            Exit Function
        End If

        If Not AtualizaProcessoRegistroContrato() Then
            Exit Function
        End If

        If Not AtualizaProcessoRegistroContratoPadrao() Then
            Exit Function
        End If

        AtualizaVersao = True

    End Function
    Private Function AtualizaTabela_eSocialProcessoAdministrativoJudicial() As Boolean

        lofNotificador.Notifica("Atualiza Processo Administrativo / Judicial")

        AtualizaTabela_eSocialProcessoAdministrativoJudicial = False

        ' nrProcesso is altered to VARCHAR(21) NOT NULL only when this audit call returns True. A
        ' failed ALTER records Err and glbSQL through TrataErro and returns False.
        If AuditaBaseDados_AuditaDB("GPG", "ProcessoAdmJud", "nrProcesso", "A", 20) Then
            'Tabela que mudou de tamanho - redução
            glbSQL = "ALTER TABLE ProcessoAdmJud ALTER COLUMN nrProcesso VARCHAR(21) NOT NULL"

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                TrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "ProcessoAdmJud", "dsObservacao", " ", 0) Then
            'Tabela que não existe
            glbSQL = "ALTER TABLE ProcessoAdmJud ADD dsObservacao VARCHAR(255) NULL"

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                TrataErro()
                Exit Function
            End If

        End If

        ' old_idVara is dropped only when the audit reports it, while dsObservacao above is added
        ' only when its audit does not.
        If AuditaBaseDados_AuditaDB("GPG", "ProcessoAdmJud", "old_idVara", "", 0) Then
            'Tabela que existe
            glbSQL = "ALTER TABLE ProcessoAdmJud DROP COLUMN old_idVara"

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                TrataErro()
                Exit Function
            End If
        End If

        AtualizaTabela_eSocialProcessoAdministrativoJudicial = True

    End Function
    Private Function AtualizaProcessoRegistroContrato() As Boolean

        lofNotificador.Notifica("Atualiza Processo do Registro de Contrato")

        AtualizaProcessoRegistroContrato = False

        ' The default constraint is removed before ALTER COLUMN, because a default bound to a
        ' column blocks altering it in SQL Server. Failures in this branch are routed to
        ' subTrataErro.
        If Not AuditaBaseDados_AuditaDB("GP", "Funcionario", "nrProcessoJudicialReintegracao", "A", 20) Then
            'Tabela que mudou de tamanho - redução
            If Not RemoveConstraintDefault("Funcionario", "nrProcessoJudicialReintegracao", glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE FUNCIONARIO ALTER COLUMN nrProcessoJudicialReintegracao VARCHAR(20) NULL"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        ' The admission column is replaced rather than altered. Its text is first saved to
        ' OLD_nrProcessoJudicialAdmissao, so the values survive the DROP and can be matched
        ' against ProcessoAdmJud afterwards.
        If AuditaBaseDados_AuditaDB("GP", "Funcionario", "nrProcessoJudicialAdmissao", "A", 20) Then

            glbSQL = "Alter table Funcionario Add OLD_nrProcessoJudicialAdmissao varchar(20) NULL"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If
            glbSQL = "Update Funcionario Set OLD_nrProcessoJudicialAdmissao = nrProcessoJudicialAdmissao"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            'Primeiro Tratar as Dependencias da Coluna
            If Not supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "Funcionario", "nrProcessoJudicialAdmissao", 2) Then
                TrataErro()
                Exit Function
            End If

            'Depois Tratar as Estatisticas
            If Not funRemoveStatisticsConstraintsTabela("Funcionario", 3, "GP") Then
                TrataErro()
                Exit Function
            End If

            'Enfim, retirar a definição (Constraint DEFAULT)
            If Not RemoveConstraintDefault("Funcionario", "nrProcessoJudicialAdmissao", glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            glbSQL = "Alter table Funcionario DROP COLUMN nrProcessoJudicialAdmissao"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If


            'Só depois criar o novo campo
            glbSQL = "Alter table Funcionario Add nrProcessoJudicialAdmissao INT NOT NULL DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            ' Correlated lookup per employee row. An OLD value equal to the nrProcesso of a
            ' ProcessoAdmJud row with ID 7 stores 7. No match, or a NULL OLD value, makes the
            ' subquery NULL, and COALESCE then stores 0.
            glbSQL = "Update Funcionario Set nrProcessoJudicialAdmissao ="
            glbSQL = glbSQL & " COALESCE((Select ID from " & lofNomeGPG & ".dbo.ProcessoAdmJud"
            glbSQL = glbSQL & " Where nrProcesso = Funcionario.OLD_nrProcessoJudicialAdmissao"
            glbSQL = glbSQL & " ),0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

        End If

        AtualizaProcessoRegistroContrato = True

    End Function
    ''' <summary>
    ''' Repeats AtualizaProcessoRegistroContrato step for step against FuncionarioPadrao, with the
    ''' same conditions, order and error routing, so both tables end with the same column shapes.
    ''' </summary>
    Private Function AtualizaProcessoRegistroContratoPadrao() As Boolean

        lofNotificador.Notifica("Atualiza Processo do Registro de Contrato padrão")

        AtualizaProcessoRegistroContratoPadrao = False

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "nrProcessoJudicialReintegracao", "A", 20) Then
            'Tabela que mudou de tamanho - redução
            If Not RemoveConstraintDefault("FuncionarioPadrao", "nrProcessoJudicialReintegracao", glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE FuncionarioPadrao ALTER COLUMN nrProcessoJudicialReintegracao VARCHAR(20) NULL"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        If AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "nrProcessoJudicialAdmissao", "A", 20) Then

            glbSQL = "Alter table FuncionarioPadrao Add OLD_nrProcessoJudicialAdmissao varchar(20) NULL"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If
            glbSQL = "Update FuncionarioPadrao Set OLD_nrProcessoJudicialAdmissao = nrProcessoJudicialAdmissao"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            'Primeiro Tratar as Dependencias da Coluna
            If Not supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "FuncionarioPadrao", "nrProcessoJudicialAdmissao", 2) Then
                TrataErro()
                Exit Function
            End If

            'Depois Tratar as Estatisticas
            If Not funRemoveStatisticsConstraintsTabela("FuncionarioPadrao", 3, "GP") Then
                TrataErro()
                Exit Function
            End If

            'Enfim, retirar a definição (Constraint DEFAULT)
            If Not RemoveConstraintDefault("FuncionarioPadrao", "nrProcessoJudicialAdmissao", glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            glbSQL = "Alter table FuncionarioPadrao DROP COLUMN nrProcessoJudicialAdmissao"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If


            'Só depois criar o novo campo
            glbSQL = "Alter table FuncionarioPadrao Add nrProcessoJudicialAdmissao INT NOT NULL DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If

            ' Same lookup as for Funcionario: the matching process ID, or 0 when nothing matches.
            glbSQL = "Update FuncionarioPadrao Set nrProcessoJudicialAdmissao ="
            glbSQL = glbSQL & " COALESCE((Select ID from " & lofNomeGPG & ".dbo.ProcessoAdmJud"
            glbSQL = glbSQL & " Where nrProcesso = FuncionarioPadrao.OLD_nrProcessoJudicialAdmissao"
            glbSQL = glbSQL & " ),0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                TrataErro()
                Exit Function
            End If


        End If

        AtualizaProcessoRegistroContratoPadrao = True
    End Function
    ''' <summary>
    ''' Captures Err.Number, Err.Description and whatever glbSQL holds at that moment; for the
    ''' helper calls this may still be an earlier statement.
    ''' </summary>
    Private Sub TrataErro()
        lofErrNumber = Err.Number
        lofErrDescription = Err.Description
        lofErrSql = glbSQL
    End Sub
End Class
