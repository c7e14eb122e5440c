' Builds a working copy of the Variavel table for one integration type, then fills in values for
' verbas that have retention verbas linked in VerbaRetencao. The routine first copies
' Variavel<type> into PTabela. It then walks each pairing of a main verba with its retention
' verba, and copies non-empty column values from the retention rows into the empty columns of the
' main verba. For each match it either updates the existing PTabela row or clones the row under
' the retention's sequence through a temporary WorkT table. When PCopia is set, it then appends
' the rows of the linked copy integration types and tags each row in cdTipoIntegracaoCopia. Shared
' globals carry the SQL text (glbSQL, glbParametro), the default result recordset glbSnapShot and
' the cancel flags read during the progress loop.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary

Partial Public Module modCONTABIL

    ''' <summary>
    ''' PTabela names the table to build, and PTipoIntegracao is appended to "Variavel" to pick the
    ''' source table, e.g. 7 gives Variavel7; both are concatenated straight into the SQL text. Any
    ''' failing supCreateRecordset call ends the routine at once, leaving whatever tables and rows
    ''' were already written in place.
    ''' </summary>
    Public Sub GeraTabelaContasContabeis_Contabil(PTabela, PCopia, PTipoIntegracao, PTabelaFicha)

        Dim i As Integer

        ' Each value added to these lists is followed by a comma, e.g. rows (101,1) and (102,2)
        ' give sVerba "101," then "101,102," and sSequencia "1,2,".
        Dim sVerba As String
        Dim sSequencia As String

        Dim snpTemp As DAORecordset
        Dim snpTemp1 As DAORecordset

        sVerba = ""
        sSequencia = ""

        ' LocTabelaVerbaRetencao is not declared here; it is pointed at the retention mapping
        ' table used in the joins below.
        LocTabelaVerbaRetencao = "VerbaRetencao"

        ' Platform 3 uses CREATE TABLE ... AS SELECT and the others use SELECT ... INTO; both
        ' produce PTabela with every column and row of Variavel<type>, so the name must be free
        ' beforehand.
        If glbPlataforma = 3 Then
            glbSQL = "Create Table " & PTabela & " as Select * from Variavel" & PTipoIntegracao
        Else
            glbSQL = "Select * into " & PTabela & " from Variavel" & PTipoIntegracao
        End If

        'Cria a Tabela com todas as colunas da Variavel (A1, A2, A3, A4)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        ' Acts only as an existence test for retention pairs whose retention verba appears in
        ' Variavel<type> with the same accounting sequence; its rows are never read.
        glbSQL = "Select cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil" &
                    " from VerbaRetencao"
        glbSQL = glbSQL & " where cdTipoIntegracao =" & PTipoIntegracao
        glbSQL = glbSQL & " and cdVerbaRetencao in "
        glbSQL = glbSQL & " (Select Variavel" & PTipoIntegracao & ".cdVerba from Variavel" & PTipoIntegracao
        glbSQL = glbSQL & " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao "
        glbSQL = glbSQL & " and Variavel" & PTipoIntegracao & ".nrSequenciaIndicadorContabil = VerbaRetencao.nrSequenciaIndicadorContabil) "
        glbSQL = glbSQL & " group by cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub


        ' When such a pair exists, the query is rerun without the sequence match, and the distinct
        ' verba and sequence values are gathered into the two lists.
        If Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbSQL = "Select cdVerba,nrSequenciaIndicadorContabil" &
                    " from VerbaRetencao"
            glbSQL = glbSQL & " where cdTipoIntegracao =" & PTipoIntegracao
            glbSQL = glbSQL & " and cdVerbaRetencao in "
            glbSQL = glbSQL & " (Select Variavel" & PTipoIntegracao & ".cdVerba from Variavel" & PTipoIntegracao
            glbSQL = glbSQL & " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao) "
            glbSQL = glbSQL & " group by cdVerba,nrSequenciaIndicadorContabil"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

            While Not glbSnapShot.EOF
                sVerba = sVerba & glbSnapShot("cdVerba").Value & ","
                sSequencia = sSequencia & glbSnapShot("nrSequenciaIndicadorContabil").Value & ","
                glbSnapShot.MoveNext()
            End While
            ' If the broader query returns no row, the recordset is closed and the routine ends
            ' here.
            If Trim(sVerba) = "" Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If

        ' Closes whichever query is open in glbSnapShot: the first one when it had no rows,
        ' otherwise the second one after its loop.
        glbSnapShot.Close()

        ' With no retention pairs, PTabela stays an exact copy of Variavel<type>, and the copy
        ' section for PCopia is skipped as well.
        If sVerba = "" Then

        Else

            'Define as Tabelas com as quais o relatório vai trabalhar
            glbSQL = "Select Variavel" & PTipoIntegracao & ".*, cdVerbaRetencao" &
                     " from " & LocTabelaVerbaRetencao & ",Variavel" & PTipoIntegracao
            ' snpWork gets every Variavel row of a main verba joined with its retention mapping on
            ' verba and sequence, so each row carries the cdVerbaRetencao to take values from; a
            ' verba with several retention verbas yields one row per pair.
            glbSQL = glbSQL & " where " & LocTabelaVerbaRetencao & ".cdTipoIntegracao =" & PTipoIntegracao
            glbSQL = glbSQL & "   and " & LocTabelaVerbaRetencao & ".nrSequenciaIndicadorContabil = Variavel" & PTipoIntegracao & ".nrSequenciaIndicadorContabil"
            glbSQL = glbSQL & "   and " & LocTabelaVerbaRetencao & ".cdVerba = Variavel" & PTipoIntegracao & ".cdVerba"
            If Trim(sVerba) = "" Then

                glbSQL = glbSQL & "   and " & LocTabelaVerbaRetencao & ".cdVerba in(" & Mid(sVerba, 1, Len6(sVerba) - 1) & ")"

                glbSQL = glbSQL & "   and " & LocTabelaVerbaRetencao & ".nrSequenciaIndicadorContabil in(" & Mid(sSequencia, 1, Len6(sSequencia) - 1) & ")"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

            ' snpWork1 lists the field definitions for this integration type; the part of
            ' dsIdentificacaoCampo after the first "." is read as a column name of Variavel<type>.
            glbSQL = "Select * from VariavelCampo"
            glbSQL = glbSQL & " where VariavelCampo.cdVariavelTipo =" & PTipoIntegracao
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then Exit Sub

            ' snpTemp holds the Variavel rows whose verba is used as a retention verba in
            ' VerbaRetencao; inside the loop it is narrowed with Filter for each work row.
            glbSQL = "Select * from Variavel" & PTipoIntegracao
            glbSQL = glbSQL & " where exists (Select cdVerba from " & LocTabelaVerbaRetencao
            glbSQL = glbSQL & " where " & LocTabelaVerbaRetencao & ".CdVerbaRetencao = Variavel" & PTipoIntegracao & ".cdVerba)"

            ' Platform 1 opens it as a dynaset, while the others pass option 64 and
            ' glbDataBaseFilter with a table-type open; on failure the mouse pointer is reset
            ' before leaving.
            If glbPlataforma = 1 Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTemp) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbOpenTable, glbPlataforma, snpTemp) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' After DoEvents6 lets the progress window process events, glbRelatorioCancelado is
            ' checked once per work row.
            glbBotaoCancela = -1
            While Not snpWork.EOF

                ' i is never assigned before this point, so it starts at 0 and the first row shows
                ' "1 de n" in the progress caption.
                i = i + 1

                Call InstanciaProgressoCria("Aguarde...", 0, False, i & " de " & snpWork.RecordCount, "", "", "", False)

                DoEvents6()

                ' A cancel request asks for confirmation. Yes marks glbItemSelect as "CANCELADO"
                ' and leaves the loop, which still runs the closing steps and the PCopia section
                ' below. No clears the flag and carries on.
                If glbRelatorioCancelado Then
                    If supFMsgBox("Confirma Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        glbItemSelect = "CANCELADO"
                        glbRelatorioCancelado = True
                        Exit While
                    Else
                        glbRelatorioCancelado = False
                        DoEvents6()
                    End If
                End If

                ' glbSQL is reused as filter text: it limits snpTemp to the retention verba's rows
                ' at the same accounting location, and snpTemp1 is a snapshot of that set taken in
                ' sequence order.
                glbSQL = "cdLocalContabil =" & snpWork("cdLocalContabil").Value
                glbSQL = glbSQL & " and CdVerba =" & snpWork("cdVerbaRetencao").Value
                glbSQL = glbSQL & " ORDER BY nrSequenciaIndicadorContabil"

                snpTemp.Filter = glbSQL
                snpTemp1 = snpTemp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                While Not snpTemp1.EOF

                    ' One UPDATE is assembled per retention row; it stays "Update X set " unless
                    ' some column qualifies.
                    glbSQL = "Update " & PTabela
                    glbSQL = glbSQL & " set "

                    snpWork1.MoveFirst()
                    While Not snpWork1.EOF

                        ' Only a retention row with the same accounting sequence as the work row
                        ' can add columns; for any other row the set clause stays empty and
                        ' nothing is written.
                        If snpWork("nrSequenciaIndicadorContabil").Value = snpTemp1("nrSequenciaIndicadorContabil").Value Then

                            ' Example: "Variavel7.A3" gives the column name "A3"; with no "."
                            ' InStr returns 0, and Mid from position 1 keeps the whole text.
                            glbParametro = (Mid(snpWork1("dsIdentificacaoCampo").Value,
                                        InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1))


                            glbParametro1 = snpTemp1(glbParametro).Value

                            ' A column is copied only when the retention row holds a value other
                            ' than null, blank or "0" and the main verba's row has none, so values
                            ' already set on the main verba are kept. The value is concatenated
                            ' without quotes, e.g. "A3 = 5,".
                            If IsNull(glbParametro1) OrElse (Trim(glbParametro1) = "" Or glbParametro1 = "0") Then
                                'não faz nada
                            Else
                                glbParametro1 = snpWork(glbParametro).Value

                                If IsNull(glbParametro1) Or Trim(glbParametro1) = "" Or glbParametro1 = "0" Then

                                    'se não foi informada a coluna, ou se a coluna não possui valor
                                    'pega o valor da coluna afim de gerar uma nova
                                    glbSQL = glbSQL & glbParametro & " = " & snpTemp1(glbParametro).Value & ","

                                End If
                            End If
                        End If
                        snpWork1.MoveNext()
                    End While

                    ' Right 4 of "Update T set " is "set ", which trims to "set", so a clause with
                    ' no assignments is skipped; otherwise the trailing comma is cut, e.g. "Update
                    ' T set A3 = 5," becomes "Update T set A3 = 5".
                    If Trim(VB.Right(glbSQL, 4)) <> "set" Then      'Se colocou algum campo de alteração
                        glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                        ''Insere o registro caso ja tenha sido alterado
                        'Verifica se Já existe o registro com a alteração que está querendo fazer
                        glbParametro = "Select cdLocalContabil FROM " & PTabela
                        ' The existence check keys on the main verba row's location, credit,
                        ' debit, verba and classification, but uses the retention row's sequence.
                        glbParametro = glbParametro & " where cdLocalContabil =" & snpWork("cdLocalContabil").Value
                        glbParametro = glbParametro & " and inCredito =" & snpWork("inCredito").Value
                        glbParametro = glbParametro & " and inDebito =" & snpWork("inDebito").Value
                        glbParametro = glbParametro & " and CdVerba =" & snpWork("cdVerba").Value
                        glbParametro = glbParametro & " and CdTipoClassificacao = '" & snpWork("CdTipoClassificacao").Value & "'"
                        glbParametro = glbParametro & " and nrSequenciaIndicadorContabil =" & snpTemp1("nrSequenciaIndicadorContabil").Value
                        If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                        ' When no row exists at that sequence, the main verba's rows with other
                        ' sequences are copied into WorkT<PTabela>, given the new values and the
                        ' retention sequence, and then inserted back. This creates a new row
                        ' rather than changing the existing one.
                        If glbSnapShot.EOF Then

                            If glbPlataforma = 3 Then
                                glbParametro = "Create Table WorkT" & PTabela & " as Select * from " & PTabela
                            Else
                                glbParametro = "Select * into WorkT" & PTabela & " from " & PTabela
                            End If

                            glbParametro = glbParametro & " where cdLocalContabil =" & snpWork("cdLocalContabil").Value
                            glbParametro = glbParametro & " and inCredito =" & snpWork("inCredito").Value
                            glbParametro = glbParametro & " and inDebito =" & snpWork("inDebito").Value
                            glbParametro = glbParametro & " and CdVerba =" & snpWork("cdVerba").Value
                            glbParametro = glbParametro & " and CdTipoClassificacao = '" & snpWork("CdTipoClassificacao").Value & "'"
                            glbParametro = glbParametro & " and nrSequenciaIndicadorContabil <> " & snpTemp1("nrSequenciaIndicadorContabil").Value
                            If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If

                            'Altera Para o Registro Correto Todos os campos 
                            glbParametro = "Update WorkT" & PTabela
                            ' The set clause is reused by cutting glbSQL from its first "set",
                            ' e.g. "Update T set A3 = 5" becomes "Update WorkTT set A3 = 5,
                            ' nrSequenciaIndicadorContabil =2". The WHERE clause has no sequence
                            ' filter, so every copied row gets the new values.
                            glbParametro = glbParametro & " " & Mid(glbSQL, InStr(glbSQL, "set"))
                            glbParametro = glbParametro & ", nrSequenciaIndicadorContabil =" & snpTemp1("nrSequenciaIndicadorContabil").Value
                            glbParametro = glbParametro & " where cdLocalContabil =" & snpWork("cdLocalContabil").Value
                            glbParametro = glbParametro & " and inCredito =" & snpWork("inCredito").Value
                            glbParametro = glbParametro & " and inDebito =" & snpWork("inDebito").Value
                            glbParametro = glbParametro & " and CdVerba =" & snpWork("cdVerba").Value
                            glbParametro = glbParametro & " and CdTipoClassificacao = '" & snpWork("CdTipoClassificacao").Value & "'"
                            If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If

                            'Insere Tudo Novamente
                            'Gerando uma ou mais colunas nova
                            glbParametro = "Insert into " & PTabela & " Select * from WorkT" & PTabela
                            ' Insert with Select * lines up because WorkT was created from PTabela
                            ' and has the same columns.
                            If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If

                            'Apaga a Segunda Tabela (Backup WorkT...)
                            glbParametro = "Drop Table WorkT" & PTabela
                            ' Dropping the work table frees its name, so the next pair can create
                            ' it again with SELECT INTO or CREATE TABLE AS.
                            If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If
                        Else
                            ' When a row already exists at that sequence, the collected set clause
                            ' updates it in place, matched on the same key plus the sequence.
                            glbSQL = glbSQL & " where cdLocalContabil =" & snpWork("cdLocalContabil").Value
                            glbSQL = glbSQL & " and inCredito =" & snpWork("inCredito").Value
                            glbSQL = glbSQL & " and inDebito =" & snpWork("inDebito").Value
                            glbSQL = glbSQL & " and CdVerba =" & snpWork("cdVerba").Value
                            glbSQL = glbSQL & " and CdTipoClassificacao = '" & snpWork("CdTipoClassificacao").Value & "'"
                            glbSQL = glbSQL & " and nrSequenciaIndicadorContabil =" & snpTemp1("nrSequenciaIndicadorContabil").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                        ' Closes the recordset from the existence check, opened in both branches
                        ' above.
                        glbSnapShot.Close()

                    End If

                    snpTemp1.MoveNext()
                End While
                snpTemp1.Close()

                snpWork.MoveNext()



            End While
            ' These recordsets are closed only after the loop, whether it ends normally or through
            ' a confirmed cancel.
            snpWork.Close()
            snpTemp.Close()
            snpWork1.Close()

            Call InstanciaProgressoDestroi()

            DoEvents6()

            ' With PCopia false the routine ends here. Otherwise Variavel<type> first gains a
            ' cdTipoIntegracaoCopia column; platform 2 states NULL for it explicitly.
            If Not PCopia Then
            Else
                'Esta guardando a cópia da Tabela para que não haverá subistituições
                'de registros...
                If glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE Variavel" & PTipoIntegracao & " ADD cdTipoIntegracaoCopia SMALLINT NULL"
                Else
                    glbSQL = "ALTER TABLE Variavel" & PTipoIntegracao & " ADD cdTipoIntegracaoCopia SMALLINT"
                End If
                ' (Not result) = 0 holds when the call returned True, so platform 1 refreshes the
                ' DAO TableDefs collection only after the column was added.
                If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If


                If glbPlataforma = 3 Then
                    glbSQL = "Create Table " & PTabela & " as Select * from Variavel" & PTipoIntegracao
                Else
                    glbSQL = "Select * into " & PTabela & " from Variavel" & PTipoIntegracao
                End If
                ' The filter cdVerba = -1 copies the column layout of Variavel<type>, now
                ' including cdTipoIntegracaoCopia, without rows, as long as no verba uses code -1.
                glbSQL = glbSQL & " where cdVerba = -1"

                'Cria a Tabela com todas as colunas da Variavel, para receber o backup da Variavel
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


                ' Each distinct copy type linked to this integration type in
                ' TipoIntegracaoTipoEmprego is processed in turn.
                glbSQL = "Select cdTipoIntegracaoCopia" &
                    " from TipoIntegracaoTipoEmprego"
                glbSQL = glbSQL & " where cdTipoIntegracao = " & PTipoIntegracao
                glbSQL = glbSQL & " group by cdTipoIntegracaoCopia"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                Do While Not glbSnapShot.EOF

                    ' Each copy table gets the same trailing column, so its Select * carries
                    ' cdTipoIntegracaoCopia in the same place as PTabela.
                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE Variavel" & glbSnapShot("cdTipoIntegracaoCopia").Value & " ADD cdTipoIntegracaoCopia SMALLINT NULL"
                    Else
                        glbSQL = "ALTER TABLE Variavel" & glbSnapShot("cdTipoIntegracaoCopia").Value & " ADD cdTipoIntegracaoCopia SMALLINT"
                    End If
                    If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                        If glbPlataforma = 1 Then
                            glbDataBaseEmpresa.TableDefs.Refresh()
                        End If
                    End If
                    glbSQL = "Insert into " & PTabela
                    glbSQL = glbSQL & " Select * From Variavel" & glbSnapShot("cdTipoIntegracaoCopia").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    ' Only rows with a null tag are marked, so each pass tags just the rows it
                    ' inserted. Example: with copy types 8 then 9, rows from Variavel8 get 8, then
                    ' rows from Variavel9 get 9 while the 8s keep their tag.
                    glbSQL = "Update " & PTabela & " Set cdTipoIntegracaoCopia =" & glbSnapShot("cdTipoIntegracaoCopia").Value
                    glbSQL = glbSQL & " where cdTipoIntegracaoCopia is null"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    glbSnapShot.MoveNext()
                Loop
                ' Closes the list of copy types after the last one has been appended and tagged.
                glbSnapShot.Close()

            End If


        End If
    End Sub
End Module
