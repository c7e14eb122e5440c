' Builds and fills the HISTORICO_RESCISAO_COMP table when the AuditaBaseDados check on that name
' returns False, and does nothing otherwise. Four SQL statements run in order through the shared
' glbSQL buffer: create the table, add its primary key, add a unique index, then copy rows derived
' from Historicorescisao and Fichafinanceira. Any failure writes the statement and the error to
' locFile, sets glbRelatorioCancelado and stops the remaining steps.
Imports GP.Comum.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Partial Module CalculationTableSchema


    ''' <summary>
    ''' Each DDL step depends on the previous one, so a failure exits before later statements can
    ''' target a missing table or key.
    ''' </summary>
    Private Sub subCriaTabelaHistoricoRescCompl()
        Try
            If Not AuditaBaseDados("GP", "HISTORICO_RESCISAO_COMP", "", "", 0) Then
                ' PKID is an identity column, so the INSERT below leaves it out and the database
                ' numbers the rows.
                glbSQL = "CREATE TABLE HISTORICO_RESCISAO_COMP ("
                glbSQL += " PKID BIGINT IDENTITY (1,1) NOT NULL,"
                glbSQL += " CD_MATRICULA INT,"
                glbSQL += " SQ_CONTRATO SMALLINT,"
                glbSQL += " NR_ANO_COMPETENCIA SMALLINT,"
                glbSQL += " NR_MES_COMPETENCIA SMALLINT,"
                glbSQL += " DT_PAGAMENTO DATETIME,"
                glbSQL += " IN_OPCAO_CALCULO SMALLINT,"
                glbSQL += " FL_PAGTO_MOVIMENTACAO_V3 SMALLINT )"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    ' Err() and ErrorToString() report the error that supCreateRecordset left
                    ' after returning False.
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                glbSQL = "ALTER TABLE HISTORICO_RESCISAO_COMP ADD CONSTRAINT PK_HISTORICO_RESCISAO_COMP PRIMARY KEY (PKID)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                ' The index is created before the INSERT, so the copied rows are checked against
                ' it. If two rescission rows share employee, contract and the year and month of
                ' the term date, the INSERT fails and that failure is logged.
                glbSQL = "CREATE UNIQUE INDEX UX_HISTORICORESCISAOCOMP_DTCOMPETENCIA ON HISTORICO_RESCISAO_COMP(CD_MATRICULA, SQ_CONTRATO, NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA) "
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                glbSQL = "INSERT INTO Historico_rescisao_comp"
                glbSQL += "             (Cd_matricula,"
                glbSQL += "              Sq_contrato,"
                glbSQL += "              Nr_ano_competencia,"
                glbSQL += "              Nr_mes_competencia,"
                glbSQL += "              Dt_pagamento,"
                glbSQL += "              IN_OPCAO_CALCULO,"
                glbSQL += "              Fl_pagto_movimentacao_v3)"
                glbSQL += " SELECT"
                glbSQL += "   Historicorescisao.Cdmatricula                                                                 AS Cd_matricula,"
                glbSQL += "   Historicorescisao.Sqcontrato                                                                  AS Sq_contrato,"
                ' The competence year and month come from the term date. A term date in month 3
                ' gives Nr_mes_competencia 3.
                glbSQL += "   Year(Historicorescisao.Dttermorescisao)                                                       AS Nr_ano_competencia,"
                glbSQL += "   Month(Historicorescisao.Dttermorescisao)                                                      AS Nr_mes_competencia,"
                ' This correlated subquery looks for a payment date among Fichafinanceira rows
                ' with Tpcalculo 2. It matches only rows with the same employee and contract whose
                ' Dtcompetencia falls in the same year and month as the term date. When no row
                ' matches, Dt_pagamento is NULL.
                glbSQL += "   (SELECT TOP 1"
                glbSQL += "      Fichafinanceirarcomp.Dtpagamento"
                glbSQL += "    FROM"
                glbSQL += "      (SELECT"
                glbSQL += "         *"
                glbSQL += "       FROM"
                glbSQL += "         Fichafinanceira"
                glbSQL += "       WHERE  Fichafinanceira.Tpcalculo = 2 "
                glbSQL += "   ) AS Fichafinanceirarcomp "
                glbSQL += "    WHERE  Fichafinanceirarcomp.Cdmatricula = Historicorescisao.Cdmatricula"
                glbSQL += "       AND Fichafinanceirarcomp.Sqcontrato = Historicorescisao.Sqcontrato"
                glbSQL += "       AND Year(Fichafinanceirarcomp.Dtcompetencia) = Year(Historicorescisao.Dttermorescisao)"
                glbSQL += "       AND Month(Fichafinanceirarcomp.Dtcompetencia) = Month(Historicorescisao.Dttermorescisao)) AS Dt_pagamento,"
                ' Both flag columns are filled with the constant 0 for every copied row.
                glbSQL += "   0                                                                                             AS Fl_pagto_movimentacao_v3,"
                glbSQL += "   0                                                                                             AS IN_OPCAO_CALCULO"
                glbSQL += " FROM"
                glbSQL += "   Historicorescisao"
                ' Only rescissions whose term date is later than the rescission date are copied.
                glbSQL += " WHERE  Historicorescisao.Dttermorescisao > Historicorescisao.Dtrescisao "
                glbSQL += " ORDER BY Cd_matricula, Sq_contrato, Nr_ano_competencia, Nr_mes_competencia"
                ' As the last step, this statement sets the cancel flag on failure without needing
                ' an Exit Sub.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro na conversão dos registros de Rescisão Complementar: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        Catch ex As Exception
            ' Exceptions raised anywhere above only show the translated error in a message box.
            ' This path does not write to locFile or set glbRelatorioCancelado.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

End Module
