' Builds a per-run work table of employee records for DIRF validation in the company database, all
' through dynamic SQL sent by supCreateRecordset. The routine first clears constraints and any old
' table with the generated name, then creates the table and fills it in two passes. The first pass
' copies employees matched by the shared selection filter. The second pass adds, once per person,
' every record of people who have more than one retired record with functional situation 2 or 3.
' Results pass through the shared glbSnapShot and snpWk recordsets, and progress is shown on
' pnlProgresso.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Progress bar for the routine; FloodPercent is set to 0 at the start and end and moves from 0
    ''' to 100 during the second pass.
    ''' </summary>
    Public WithEvents pnlProgresso As SUControls.SUSSPanel

    ''' <summary>
    ''' Because of On Error Resume Next and the empty If blocks, a failed statement is skipped and
    ''' the routine goes on; only a failed existence check, table drop or matricula step ends it
    ''' early.
    ''' </summary>
    Private Sub CriaTabelaValidaDIRF()

        On Error Resume Next

        'As linhas abaixo mostram o processameno no painel
        pnlProgresso.FloodPercent = 0
        ' Counts rows read in the second pass and is turned into a percentage for the panel.
        LocContador1 = 0

        'Cria a Tabela Work desta maquina (WorkXXMMSS)
        locTabelaValidaDIRF = "Work5" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' Holds the last cdPessoa inserted in the second pass; 0 means none yet.
        Dim I As Double
        Dim locListaPessoa As String = ""

        'Chave primaria
        glbSQL = "SELECT *"
        glbSQL = glbSQL + " from sysobjects"
        glbSQL = glbSQL + " WHERE parent_obj in"
        glbSQL = glbSQL + " (Select sysindexes.id"
        glbSQL = glbSQL + " from sysindexes, sysobjects"
        glbSQL = glbSQL + " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & locTabelaValidaDIRF & "')"
        ' Looks for objects whose parent is the work table. If none are found, it falls back to
        ' the table's sysindexes rows and drops a constraint for each index name. If some are
        ' found, it drops each of those by name.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL + " from sysindexes, sysobjects"
                glbSQL = glbSQL + " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & locTabelaValidaDIRF & "'"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    While (Not glbSnapShot.EOF)
                        glbSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                        glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                        End If
                        glbSnapShot.MoveNext()
                    End While
                End If
            Else
                While (Not glbSnapShot.EOF)
                    glbSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                    glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                End While
            End If
            glbSnapShot.Close()
        End If

        'Cria a tabela Valida Informe 
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL + " Where Name = '" & locTabelaValidaDIRF & "'"
        ' Counts objects with the work table's name; a nonzero count means a leftover table that
        ' is dropped before CREATE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            Return
        End If
        If glbSnapShot("Numero").Value > 0 Then
            glbSQL = "Drop Table " & locTabelaValidaDIRF & ""
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "CREATE TABLE " & locTabelaValidaDIRF & " ("

        glbSQL = glbSQL + "cdPessoa float NOT NULL,"
        glbSQL = glbSQL + "cdMatricula float NOT NULL,"
        glbSQL = glbSQL + "sqContrato SMALLINT NOT NULL,"
        glbSQL = glbSQL + "nmFuncionario varchar(30),"
        glbSQL = glbSQL + "cdFilial SMALLINT,"
        glbSQL = glbSQL + "cdLocal SMALLINT,"
        glbSQL = glbSQL + "dtAdmissao DateTime,"
        glbSQL = glbSQL + "dtRescisao DateTime,"
        glbSQL = glbSQL + "dtCalcRescisao DateTime,"
        glbSQL = glbSQL + "cdVinculoEmpregaticio SMALLINT,"
        glbSQL = glbSQL + "inSituacaoFuncional SMALLINT,"
        glbSQL = glbSQL + "tpPagamento varchar(1))" 'Persistência Funcionario - Projeto Pagamento
        ' A failure here is ignored, so later INSERTs may run against a table that is missing.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO " & locTabelaValidaDIRF & " SELECT"
        glbSQL = glbSQL + " Funcionario.cdPessoa,"
        glbSQL = glbSQL + " Funcionario.cdMatricula,"
        glbSQL = glbSQL + " Funcionario.sqContrato,"
        glbSQL = glbSQL + " Pessoa.nmFuncionario,"
        glbSQL = glbSQL + " Funcionario.cdFilial,"
        glbSQL = glbSQL + " Funcionario.cdLocal,"
        glbSQL = glbSQL + " Funcionario.dtAdmissao,"
        glbSQL = glbSQL + " Funcionario.dtRescisao,"
        glbSQL = glbSQL + " Funcionario.dtCalcRescisao,"
        glbSQL = glbSQL + " Funcionario.cdVinculoEmpregaticio,"
        glbSQL = glbSQL + " Funcionario.inSituacaoFuncional,"
        glbSQL = glbSQL + " Funcionario.tpPagamento" 'Persistência Funcionario - Projeto Pagamento
        glbSQL = glbSQL + " FROM Funcionario, Pessoa WHERE "

        ' Forces dismissed employees into the filter, and the flag stays "S" on the shared
        ' selection object after this routine.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        locListaPessoa = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' Keeps the filter from its fifth character on, cutting its first four characters before
        ' it is appended after WHERE.
        locListaPessoa = Mid(locListaPessoa, 5)
        glbSQL = glbSQL & locListaPessoa
        'a) Ano de Admissao não pode ser maior que ano base informado
        glbSQL = glbSQL & " AND (YEAR(Funcionario.DtAdmissao) <= " & locAnoBase & ")"
        glbSQL = glbSQL + " AND (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        'SQL para encontrar registros duplicados
        glbSQL = glbSQL + " AND Pessoa.cdPessoa NOT IN(SELECT pessoa.cdPessoa FROM funcionario, pessoa"
        glbSQL = glbSQL + " WHERE (funcionario.cdpessoa = pessoa.cdpessoa)"
        glbSQL = glbSQL + " AND (funcionario.insituacaofuncional = 2 OR funcionario.insituacaofuncional = 3)"
        glbSQL = glbSQL + " AND (funcionario.inaposentado = 'S')"
        glbSQL = glbSQL + " AND (funcionario.dtaposentadoria IS NOT NULL)"
        glbSQL = glbSQL + " GROUP BY Pessoa.cdPessoa, pessoa.nmpessoa HAVING COUNT(Pessoa.cdPessoa) > 1 )"
        glbSQL = glbSQL + "ORDER BY Pessoa.cdPessoa, dtCalcRescisao"

        ' Option "M" only: for each selected matricula and contract, every matricula and contract
        ' of the same person is written to TMPSELECAOMATRICULA under glbCdUsuario and
        ' glbNrUsuario.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then  'M = Ativo
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
                ' The loop starts at 1, so element 0 of SelecaoMatricula is never read, and the
                ' block is skipped when the upper bound is 0.
                For iIndex As Short = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                    locSQL = "SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato FROM FUNCIONARIO "
                    locSQL += "  WHERE  FUNCIONARIO.CDPESSOA IN (SELECT DISTINCT CDPESSOA FROM FUNCIONARIO WHERE CDMATRICULA = " & dadosSelecaoFuncionario.SelecaoMatricula(iIndex).cdMatricula
                    locSQL += " and sqContrato  =  " & dadosSelecaoFuncionario.SelecaoMatricula(iIndex).Sqcontrato & " )"
                    locSQL += " and not exists " & Mid(locListaPessoa, 9)
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        Exit Sub
                    End If
                    While glbSnapShot.EOF = False
                        locSQL = "INSERT INTO TMPSELECAOMATRICULA VALUES ("
                        locSQL &= glbCdUsuario & ", " & glbNrUsuario & ", " & glbSnapShot("cdMatricula").Value & ", " & glbSnapShot("sqContrato").Value & ")"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                            Exit Sub
                        End If
                        glbSnapShot.MoveNext()
                    End While
                Next
            End If
        End If

        ' The main INSERT built above runs only here, after the matricula loop, so rows the loop
        ' wrote to TMPSELECAOMATRICULA already exist when it runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
        End If

        'Persistência Funcionario - Projeto Pagamento - Alterar Informe de Dependentes

        'Obter as pessoas com mais de um registro com movimento de rescisao
        glbSQL = "SELECT"
        glbSQL = glbSQL + " Funcionario.cdPessoa,"
        glbSQL = glbSQL + " Funcionario.cdMatricula,"
        glbSQL = glbSQL + " Funcionario.sqContrato,"
        glbSQL = glbSQL + " Pessoa.nmFuncionario,"
        glbSQL = glbSQL + " Funcionario.cdFilial,"
        glbSQL = glbSQL + " Funcionario.cdLocal,"
        glbSQL = glbSQL + " Funcionario.dtAdmissao,"
        glbSQL = glbSQL + " Funcionario.dtRescisao,"
        glbSQL = glbSQL + " Funcionario.dtCalcRescisao,"
        glbSQL = glbSQL + " Funcionario.cdVinculoEmpregaticio,"
        glbSQL = glbSQL + " Funcionario.inSituacaoFuncional,"
        glbSQL = glbSQL + " Funcionario.tpPagamento" 'Persistência Funcionario - Projeto Pagamento
        glbSQL = glbSQL + " FROM Funcionario, Pessoa WHERE "

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        locListaPessoa = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        locListaPessoa = Mid(locListaPessoa, 5)
        glbSQL = glbSQL & locListaPessoa
        'a) Ano de Admissao não pode ser maior que ano base informado
        glbSQL = glbSQL & " AND (YEAR(Funcionario.DtAdmissao) <= " & locAnoBase & ")"
        glbSQL = glbSQL + " AND (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        'SQL para encontrar registros duplicados
        glbSQL = glbSQL + " AND Pessoa.cdPessoa IN(SELECT pessoa.cdPessoa FROM funcionario, pessoa"
        glbSQL = glbSQL + " WHERE (funcionario.cdpessoa = pessoa.cdpessoa)"
        glbSQL = glbSQL + " AND (funcionario.insituacaofuncional = 2 OR funcionario.insituacaofuncional = 3)"
        glbSQL = glbSQL + " AND (funcionario.inaposentado = 'S')"
        glbSQL = glbSQL + " AND (funcionario.dtaposentadoria IS NOT NULL)"
        glbSQL = glbSQL + " GROUP BY Pessoa.cdPessoa, pessoa.nmpessoa HAVING COUNT(Pessoa.cdPessoa) > 1 )"
        glbSQL = glbSQL + "ORDER BY Pessoa.cdPessoa, dtCalcRescisao"
        ' The result is read through snpWk, and the INSERTs in the loop go through their own
        ' calls.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWk) Then
        End If
        'Copiar para Tabela Work
        I = 0
        ' Rows come ordered by cdPessoa, so one person's rows are next to each other. An INSERT
        ' runs only when cdPessoa differs from I. For example, rows 10, 10, 12 give two INSERTs,
        ' one for person 10 and one for person 12.
        While snpWk.EOF = False
            If I <> snpWk("cdPessoa").Value Then
                I = snpWk("cdPessoa").Value
                'ValidaDIRF
                glbSQL = "INSERT INTO " & locTabelaValidaDIRF & " SELECT"
                glbSQL = glbSQL + " Funcionario.cdPessoa,"
                glbSQL = glbSQL + " Funcionario.cdMatricula,"
                glbSQL = glbSQL + " Funcionario.sqContrato,"
                glbSQL = glbSQL + " Pessoa.nmFuncionario,"
                glbSQL = glbSQL + " Funcionario.cdFilial,"
                glbSQL = glbSQL + " Funcionario.cdLocal,"
                glbSQL = glbSQL + " Funcionario.dtAdmissao,"
                glbSQL = glbSQL + " Funcionario.dtRescisao,"
                glbSQL = glbSQL + " Funcionario.dtCalcRescisao,"
                glbSQL = glbSQL + " Funcionario.cdVinculoEmpregaticio,"
                glbSQL = glbSQL + " Funcionario.inSituacaoFuncional,"
                glbSQL = glbSQL + " Funcionario.tpPagamento" 'Persistência Funcionario - Projeto Pagamento
                glbSQL = glbSQL + " FROM Funcionario, Pessoa "
                ' Copies all of the person's Funcionario rows with an admission year up to
                ' locAnoBase, without the selection filter, so rows outside the user's selection
                ' are copied too.
                glbSQL = glbSQL + " WHERE Pessoa.cdPessoa = " & snpWk("cdPessoa").Value & ""
                glbSQL = glbSQL & " AND (year(Funcionario.DtAdmissao) <= " & locAnoBase & ")"
                glbSQL = glbSQL + " AND (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                End If
            End If

            snpWk.MoveNext()
            ' Lets the interface repaint the panel between rows.
            VB6Methods.DoEvents6()
            LocContador1 = LocContador1 + 1
            ' Percentage of rows read: after 3 of 12 rows it is 3 * 100 / 12 = 25.
            glbItemSelect = LocContador1 * 100 / snpWk.RecordCount
            pnlProgresso.FloodPercent = glbItemSelect
        End While
        snpWk.Close()
        ' Resets the panel and counter so the next call starts from zero.
        pnlProgresso.FloodPercent = 0
        LocContador1 = 0
    End Sub

End Class
