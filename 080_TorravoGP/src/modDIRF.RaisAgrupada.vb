Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Brings RaisAgrupada (the RAIS of the grouped companies, kept beside Rais) up to the leave
    ''' columns that AtualizaTabelaRais gives Rais: the code, start and end of three leave periods and
    ''' qtTotalAfast. As there, each column is asked of AuditaBaseDados and added only when missing,
    ''' the numeric ones filled with zero; a failed ALTER flags glbRelatorioCancelado. Nothing is done
    ''' where the company has no RaisAgrupada.
    ''' </summary>
    Public Sub AtualizaTabelaRaisAgrupada()
        Dim locColunas() As String = {"cdMtAfast1 SMALLINT", "dtInicioAfast1 datetime", "dtFimAfast1 datetime", _
                                      "cdMtAfast2 SMALLINT", "dtInicioAfast2 datetime", "dtFimAfast2 datetime", _
                                      "cdMtAfast3 SMALLINT", "dtInicioAfast3 datetime", "dtFimAfast3 datetime", _
                                      "qtTotalAfast SMALLINT"}
        Dim locNome As String

        If Not AuditaBaseDados("GP", "RaisAgrupada", " ", " ", 0) Then Exit Sub

        For Each locColuna As String In locColunas
            locNome = locColuna.Split(" "c)(0)
            If Not AuditaBaseDados("GP", "RaisAgrupada", locNome, " ", 0) Then
                glbSQL = "ALTER TABLE RaisAgrupada ADD COLUMN " & locColuna
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    glbRelatorioCancelado = True
                End If
                If locColuna.EndsWith("SMALLINT") Then
                    glbSQL = "UPDATE RaisAgrupada set " & locNome & " = 0"
                    glbSQL += " where " & locNome & " is null"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If
            End If
        Next
    End Sub

End Module
