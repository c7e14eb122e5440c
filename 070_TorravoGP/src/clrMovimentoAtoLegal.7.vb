' Saves the legal-act movement entries from this controller's grid into the MovimentoAtoLegal
' table. In selection mode the work goes to GravaSeleciona. In every other mode, each record in
' glfMovimento is checked against lookup tables and compared with the ArrayAnterior snapshot to
' log inclusions and changes. The stored rows are then deleted and the grid rows inserted again,
' all between supBeginTrans and supCommitTrans. After the commit, snapshot records missing from
' the grid are logged as exclusions, the filter rows for this code are deleted and Limpa_form is
' called. The grid arrays, the log text and the day-count results all pass through class-level
' fields that other members of the class share.
Imports System.EventArgs
Imports SUControls.SUControl
Imports VB = Microsoft.VisualBasic

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.SUEnum

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Handles the save button. The steps run in a fixed order: validation, which can stop with
    ''' nothing written; inclusion and change logs; deletes and inserts; commit; exclusion logs;
    ''' cleanup. Once the Try block is entered, any Exit Sub still passes through Finally, which
    ''' resets the cursor.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' grsMovimento walks the rows returned by glfSqlLeitura so each one can be deleted by its
        ' full key. rs is used only to test whether a legal document exists.
        Dim grsMovimento, rs As DAORecordset

        ' iRegistro indexes records of glfMovimento (second array dimension, from 1) and iPosicao
        ' indexes records of ArrayAnterior. iLinha is a state code: 1 = record not in the snapshot
        ' (inclusion), 2 = found but changed, 0 = found unchanged, 3 = snapshot record no longer
        ' in the grid (exclusion).
        Dim iRegistro, iLinha, iPosicao As Short
        ' Every statement is composed as text. Dates are written between # signs in month/day/year
        ' order, which is the date-literal form of the Access/Jet SQL run through these DAO
        ' recordsets. A day-first string would be read with day and month swapped.
        Dim strSql As String
        ' Receives the CInt-converted registration in the non-matrícula branch and is reused for
        ' the BuscaCargoData lookup of the same record.
        Dim iNrMatricula As Object

        ' Verifica se Data e/ou Tipo Movimento e/ou Matricula foi informado.
        ' Regra de Consistencia
        If optGeraSeleciona.Value = True Then
            ' In selection mode the trgDataControl grid must have at least one row; in every other
            ' mode trgMovimento must.
            If trgDataControl.Rows = 0 Then
                ' supVoltaCampo sends the user back to the grid that is missing data before the
                ' method returns.
                supSMsgBox("Falta informar o Movimento.") : supVoltaCampo(trgDataControl)
                Exit Sub
            End If
        Else
            If trgMovimento.Rows = 0 Then
                supSMsgBox("Falta informar o Movimento.") : supVoltaCampo(trgMovimento)
                Exit Sub
            End If
        End If

        ' This check applies in every mode, including selection mode. A trgMovimento grid whose
        ' only row has "0" in column 1 is treated the same as an empty grid.
        If trgMovimento.Rows = 1 And trgMovimento.ColumnText(1) = "0" Then
            supSMsgBox("Falta informar o Movimento.") : supVoltaCampo(trgMovimento)
            Exit Sub
        End If

        ' Selection mode saves through GravaSeleciona alone. The transaction, the logs and the
        ' table writes further down are all skipped.
        If optGeraSeleciona.Value = True Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Grava dados do Filtro
            GravaSeleciona(True)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Else

            ' Lookup validation runs only in matrícula or ocorrência mode. In the remaining mode
            ' the records go straight to saving without these checks.
            If optMatricula.Value = True Or optOcorrencia.Value = True Then
                ' glfMovimento is indexed as (field, record), so UBound6 on dimension 2 gives the
                ' last record index. A record is validated only when both the act type (field 4)
                ' and the effectiveness type (field 6) are non-blank; other records pass through
                ' unchecked.
                For iRegistro = 1 To UBound6(glfMovimento, 2)
                    'Verifica se o campo tem conteúdo.
                    If Trim(glfMovimento(4, iRegistro)) <> "" And Trim(glfMovimento(6, iRegistro)) <> "" Then
                        ' Field 4 holds the act-type code, and field 5 receives its DsAtoPessoal
                        ' description from AtoPessoal. An empty lookup result counts as an
                        ' unregistered code. For example, a cell "12" gives Val = 12 > 0, so the
                        ' lookup runs; if it returns "", the save stops on that record.
                        If Val(glfMovimento(4, iRegistro)) > 0 Then 'tipo movimento
                            glfMovimento(5, iRegistro) = BuscaDescricao("AtoPessoal", Val(glfMovimento(4, iRegistro)), "CdAtoPessoal", "DsAtoPessoal", "")
                            If glfMovimento(5, iRegistro) = "" Then
                                supSMsgBox("Tipo do Movimento não cadastrado.")
                                ' Moves the grid cursor to the offending record and column before
                                ' focus returns, so the user lands on the bad cell. The same
                                ' pattern is repeated for fields 6 and 11.
                                trgMovimento.RowIndex = iRegistro
                                trgMovimento.ColumnIndex = 4
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        End If
                        ' Field 7 is overwritten with the uppercased SGTipoEfetividade and the
                        ' DsTipoEfetividade of TipoEfetividade, joined by " / ". The grid shows
                        ' both values in one cell.
                        If Val(glfMovimento(6, iRegistro)) > 0 Then 'tipo efetividade
                            glfMovimento(7, iRegistro) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(7, iRegistro), "cdTipoEfetividade", "SGTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(7, iRegistro), "cdTipoEfetividade", "DsTipoEfetividade", "")
                            If glfMovimento(7, iRegistro) = "" Then
                                supSMsgBox("Tipo de Efetividade não cadastrado.")
                                trgMovimento.RowIndex = iRegistro
                                trgMovimento.ColumnIndex = 6
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        End If
                        ' Field 11 is the legal-document type. When it is set, its description
                        ' goes to field 12, and the document itself must exist in DocumentoLegal,
                        ' identified by type, year (field 13) and number (field 14).
                        If Val(glfMovimento(11, iRegistro)) > 0 Then
                            glfMovimento(12, iRegistro) = BuscaDescricao("TipoDocumentoLegal", glfMovimento(11, iRegistro), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                            If glfMovimento(12, iRegistro) = "" Then
                                supSMsgBox("Tipo de Documento não cadastrado.")
                                trgMovimento.RowIndex = iRegistro
                                trgMovimento.ColumnIndex = 11
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                            ' Year and number are both tested through Val, so a number such as
                            ' "A12" counts as 0. The save stops only when both values are zero;
                            ' either one alone is enough to go on to the existence query.
                            If Val(glfMovimento(13, iRegistro)) = 0 And Val(glfMovimento(14, iRegistro)) = 0 Then
                                supSMsgBox("Número/Ano Documento Legal não informado.")
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            Else
                                ' Type and year are inserted as numbers through Val, and the
                                ' number is matched with LIKE inside double quotes. Any LIKE
                                ' pattern characters in field 14 therefore act as patterns in the
                                ' match.
                                strSql = String.Format("SELECT * 
                                     FROM DocumentoLegal 
                                    WHERE CdTipoDocumentoLegal = {0} 
                                      AND DtAnoDocumentoLegal  = {1}
                                      AND NrDocumentoLegal     LIKE ""{2}""", Val(glfMovimento(11, iRegistro)),
                                                                             Val(glfMovimento(13, iRegistro)),
                                                                             supDuplicaAspas(glfMovimento(14, iRegistro)))
                                ' supCreateRecordset reports failure through its Boolean result.
                                ' On failure the cursor is reset and the save ends without a
                                ' message from this method.
                                If Not supCreateRecordset(strSql,
                                                      0,
                                                      glbDataBaseEmpresa,
                                                      glbDatabaseEmpresaODBC,
                                                      TipoRecordsetDAO,
                                                      glbPlataforma,
                                                      rs) Then
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                                ' An empty result means the document is not registered. The
                                ' recordset is closed on both paths before the loop moves to the
                                ' next record.
                                If rs.EOF = True Then
                                    rs.Close()
                                    supSMsgBox("Documento Legal não cadastrado.")
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                Else
                                    rs.Close()
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' From here on, any exception goes to supTrataErro in the Catch, and Finally restores
            ' the cursor however the block is left.
            Try
                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Verifica se o botao gravar esta habilitado
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                    Exit Sub
                End If

                ' Everything from here to supCommitTrans is issued inside this transaction,
                ' including the inclusion and change logs written by the loop below.
                Call supBeginTrans()

                iLinha = 0
                ' This first pass only writes log entries. Each grid record is classified against
                ' the ArrayAnterior snapshot before any table is changed.
                For iRegistro = 1 To UBound6(glfMovimento, 2)
                    ' In matrícula mode a record counts only when it has registration, act type
                    ' and effectiveness type. In the other modes a registration alone is enough.
                    If optMatricula.Value = True Then
                        If glfMovimento(1, iRegistro) = "" Or
                            glfMovimento(4, iRegistro) = "" Or
                            glfMovimento(6, iRegistro) = "" Then
                            Continue For
                        End If
                    Else
                        If glfMovimento(1, iRegistro) = "" Then
                            Continue For
                        End If
                    End If

                    ' The record is assumed new until a snapshot record with the same key is
                    ' found.
                    iLinha = 1

                    ' Compara o Array para saber qual rotina executar.
                    For iPosicao = 1 To UBound6(ArrayAnterior, 2)
                        ' ArrayAnterior is compared index by index with glfMovimento, so both use
                        ' the same field layout. Records are matched on registration (1), contract
                        ' (2) and start date (8).
                        If ArrayAnterior(1, iPosicao) = glfMovimento(1, iRegistro) And ' Matrícula
                        ArrayAnterior(2, iPosicao) = glfMovimento(2, iRegistro) And ' Contrato
                        ArrayAnterior(8, iPosicao) = glfMovimento(8, iRegistro) Then ' Data
                            ' A key match first marks the record as unchanged. A difference in any
                            ' of fields 2 to 14 then marks it as changed.
                            iLinha = 0
                            If ArrayAnterior(2, iPosicao) <> glfMovimento(2, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(3, iPosicao) <> glfMovimento(3, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(4, iPosicao) <> glfMovimento(4, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(5, iPosicao) <> glfMovimento(5, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(6, iPosicao) <> glfMovimento(6, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(7, iPosicao) <> glfMovimento(7, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(8, iPosicao) <> glfMovimento(8, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(9, iPosicao) <> glfMovimento(9, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(10, iPosicao) <> glfMovimento(10, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(11, iPosicao) <> glfMovimento(11, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(12, iPosicao) <> glfMovimento(12, iRegistro) Then
                                iLinha = 2
                            End If
                            If ArrayAnterior(13, iPosicao) <> glfMovimento(13, iRegistro) Then
                                iLinha = 2
                            End If
                            ' Both branches leave the loop, so only the first matching snapshot
                            ' record is considered and iPosicao stays on it. The change log below
                            ' reads the old values through that index. When nothing matches, the
                            ' loop runs to its end and iLinha stays 1, so that index is never
                            ' used.
                            If ArrayAnterior(14, iPosicao) <> glfMovimento(14, iRegistro) Then
                                iLinha = 2
                                Exit For
                            Else
                                Exit For
                            End If
                        End If
                    Next

                    ' Rotina de Inclusao
                    If iLinha = 1 Then
                        ' Monta descricao do Log de Atualizacao
                        glfDescricaoLog = "INC MOVIMENTO ATO LEGAL - Matrícula:" & glfMovimento(1, iRegistro)
                        ' The inclusion text describes the new grid record. Fields 8 and 10 are
                        ' the start and end of validity, 9 is occurrences, 11/13/14 are type, year
                        ' and number of the legal document, and field 19 follows the act code.
                        glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfMovimento(2, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Tipo do Ato:" & glfMovimento(4, iRegistro) & " - " & glfMovimento(19, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Data Início Validade:" & glfMovimento(8, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Data Fim Validade:" & glfMovimento(10, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Ocorrências:" & glfMovimento(9, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Ato Pessoal:" & glfMovimento(14, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Tipo Docto Legal:" & glfMovimento(11, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Ano Docto:" & glfMovimento(13, iRegistro)
                        glfDescricaoLog = glfDescricaoLog & " ;Nr.Docto:" & glfMovimento(14, iRegistro)

                        ' Grava o Log
                        If supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog) = False Then
                        End If

                    ElseIf iLinha = 2 Then
                        ' For a change, the log describes the snapshot record at iPosicao, which
                        ' holds the values as they were before editing, not the new ones.
                        glfDescricaoLog = "ALT MOVIMENTO ATO LEGAL - Matrícula:" & ArrayAnterior(1, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & ArrayAnterior(2, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Tipo do Ato:" & ArrayAnterior(4, iPosicao) & " - " & ArrayAnterior(19, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Data Início Validade:" & ArrayAnterior(8, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Data Fim Validade:" & ArrayAnterior(10, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Ocorrências:" & ArrayAnterior(9, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Ato Pessoal:" & ArrayAnterior(14, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Tipo Docto Legal:" & ArrayAnterior(11, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Ano Docto:" & ArrayAnterior(13, iPosicao)
                        glfDescricaoLog = glfDescricaoLog & " ;Nr.Docto:" & ArrayAnterior(14, iPosicao)

                        ' Grava o Log
                        supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                    End If
                Next

                ' In matrícula mode the stored rows are replaced wholesale. Every row returned by
                ' the glfSqlLeitura query is deleted by its full key, and the grid rows are then
                ' inserted again. A grid row that was removed is therefore simply not re-inserted.
                If optMatricula.Value = True Then
                    If Not supCreateRecordset(glfSqlLeitura,
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordsetDAO,
                                          glbPlataforma,
                                          grsMovimento) Then
                        Exit Sub
                    End If
                    ' Each delete repeats every key column of the row it read. cdReferencia goes
                    ' through TrataNulo with "S" and then supDuplicaAspas, the same path the
                    ' inserts below use for that column.
                    Do Until grsMovimento.EOF
                        strSql = String.Format("DELETE FROM MovimentoAtoLegal 
                                 WHERE (
                                          CdMatricula    = {0}
                                          AND SqContrato = {1}
                                       )
                                   AND cdTipoMovimentoAto   =   {2}
                                   AND cdTipoEfetividade    =   {3}
                                   AND sqMovimento          =   {4}
                                   AND cdReferencia         = ""{5}""
                                   AND cdTipoDocumentoLegal =   {6}
                                   AND DtAnoDocumentoLegal  =   {7}
                                   AND NrDocumentoLegal     = ""{8}""
                                   AND dtInicioValidade     =  #{9}#", grsMovimento.Fields("cdMatricula").Value,
                                                                             grsMovimento.Fields("Sqcontrato").Value,
                                                                             grsMovimento.Fields("cdTipoMovimentoAto").Value,
                                                                             grsMovimento.Fields("cdtipoEfetividade").Value,
                                                                             grsMovimento.Fields("sqMovimento").Value,
                                                                             supDuplicaAspas(TrataNulo(grsMovimento.Fields(
                                                                                "cdReferencia").Value, "S")),
                                                                             grsMovimento.Fields("cdTipoDocumentoLegal").Value,
                                                                             grsMovimento.Fields("dtAnoDocumentoLegal").Value,
                                                                             supDuplicaAspas(
                                                                                grsMovimento.Fields("nrDocumentoLegal").Value),
                                                                             Format6(grsMovimento.Fields("dtInicioValidade").Value,
                                                                                    "mm/dd/yyyy"))
                        ' Action statements run through supCreateRecordset with TipoRecordsetSNAP
                        ' and no output recordset. A False result ends the save before
                        ' supCommitTrans is reached.
                        If Not supCreateRecordset(strSql,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordsetSNAP,
                                              glbPlataforma) Then
                            Exit Sub
                        End If
                        grsMovimento.MoveNext()
                    Loop
                    ' All deletes for this mode are issued before any insert, so re-inserted keys
                    ' cannot collide with the rows just read.
                    grsMovimento.Close()

                    ' Insertion stops at the first record without a start date (field 8). Records
                    ' that come after an empty one are never inserted.
                    For iRegistro = 1 To UBound6(glfMovimento, 2)
                        If glfMovimento(8, iRegistro) = "" Then
                            Exit For
                        End If
                        ' A record is inserted only when its start date and its registration are
                        ' both non-blank and not "0".
                        If (Trim(glfMovimento(4, iRegistro)) <> "" Or glfMovimento(4, iRegistro) <> "0") And
                            (Trim(glfMovimento(8, iRegistro)) <> "" And glfMovimento(8, iRegistro) <> "0") And
                            (Trim(glfMovimento(1, iRegistro)) <> "" And glfMovimento(1, iRegistro) <> "0") Then
                            ' The 26 columns listed here must stay in step with the values
                            ' appended below, one value per column in this order.
                            strSql = "INSERT INTO MovimentoAtoLegal 
                                   (
                                        CdMatricula, 
                                        SqContrato, 
                                        cdTipoMovimentoAto, 
                                        cdTipoEfetividade, 
                                        dtInicioValidade, 
                                        SqMovimento, 
                                        cdReferencia, 
                                        DtFinalValidade, 
                                        NrOcorrencia, 
                                        cdAtoPessoal, 
                                        cdTipoDocumentoLegal, 
                                        DtAnoDocumentoLegal, 
                                        NrDocumentoLegal, 
                                        dsObservacao, 
                                        cdFundamentacaoLegal,
                                        inApuracaoINSS, 
                                        nrDiasINSS, 
                                        nrMesesINSS, 
                                        nrAnosINSS, 
                                        nrOcorrenciaINSS, 
                                        nrDias, 
                                        nrDiasSIS, 
                                        nrMesesSIS, 
                                        nrAnosSIS, 
                                        dsMovimentoAtoLegal,
                                        cdCargo
                                 ) VALUES ("
                            ' In this mode registration and contract come from the form
                            ' (glfcdMatricula and mskSqContrato), not from the grid record.
                            ' cdTipoMovimentoAto is taken from field 15, while cdAtoPessoal
                            ' receives field 4.
                            strSql &= glfcdMatricula
                            strSql = strSql & ", " & mskSqContrato.Text
                            strSql = strSql & ", " & Val(glfMovimento(15, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(6, iRegistro))
                            strSql = strSql & ", #" & Format6(glfMovimento(8, iRegistro), "mm/dd/yyyy") & "#"
                            ' SqMovimento keeps the stored sequence in field 23 when it is
                            ' positive. Otherwise the record's position in the array is used; for
                            ' example, the third record with no sequence gets 3.
                            If Not IsNull(glfMovimento(23, iRegistro)) Then
                                If Val(glfMovimento(23, iRegistro)) > 0 Then
                                    strSql = strSql & ", " & Val(glfMovimento(23, iRegistro))
                                Else
                                    strSql = strSql & ", " & iRegistro
                                End If
                            Else
                                strSql = strSql & ", " & iRegistro
                            End If

                            ' cdReferencia comes from field 24, passed through TrataNulo and
                            ' supDuplicaAspas before being quoted.
                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(24, iRegistro), "S")) & """"
                            ' Without a valid end date in field 10, the final date is stored as
                            ' null, and all eight day-count columns below become 0.
                            If IsDate6(glfMovimento(10, iRegistro)) Then
                                strSql = strSql & ", #" & Format6(glfMovimento(10, iRegistro), "mm/dd/yyyy") & "#"
                            Else
                                strSql = strSql & ", " & "null"
                            End If
                            ' Occurrences (9), act (4), document type (11) and year (13) go
                            ' through Val, so blank cells are written as 0.
                            strSql = strSql & ", " & Val(glfMovimento(9, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(4, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(11, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(13, iRegistro))
                            ' A blank document number is stored as "0" in this mode.
                            If Trim(glfMovimento(14, iRegistro)) = "" Then
                                strSql = strSql & ", """ & supDuplicaAspas("0") & """"
                            Else
                                strSql = strSql & ", """ & supDuplicaAspas(glfMovimento(14, iRegistro)) & """"
                            End If
                            ' dsObservacao comes from field 25 and cdFundamentacaoLegal from field
                            ' 26.
                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(25, iRegistro), "S")) & """"
                            strSql = strSql & "," & Val(glfMovimento(26, iRegistro))
                            ' In this mode inApuracaoINSS is read from field 30 of the grid
                            ' record; the other mode looks it up in TipoEfetividade instead. The
                            ' value is kept in glfApuracaoAnt.
                            glfApuracaoAnt = Val(glfMovimento(30, iRegistro))
                            strSql = strSql & "," & glfApuracaoAnt
                            If IsDate6(glfMovimento(10, iRegistro)) Then
                                ' RetornaDiasCorridosAL returns one figure directly. Three more
                                ' are read with successive supRetiraRetorno calls into elapsed
                                ' days, years and months, so these calls must keep this order.
                                ' With flag 1, the four values fill nrDiasINSS, nrMesesINSS,
                                ' nrAnosINSS and nrOcorrenciaINSS.
                                glbItemSelect = RetornaDiasCorridosAL(glfMovimento(8, iRegistro), glfMovimento(10, iRegistro), 1)
                                glfDiasCorridosAP = supRetiraRetorno()
                                glfAnosAp = supRetiraRetorno()
                                glfMesesAP = supRetiraRetorno()
                                glfDiasAP = glbItemSelect

                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                                strSql = strSql & "," & glfDiasCorridosAP

                                ' The same period with flag 0 fills the next four columns in a
                                ' different order: elapsed days go to nrDias, then days, months
                                ' and years go to nrDiasSIS, nrMesesSIS and nrAnosSIS.
                                glbItemSelect = RetornaDiasCorridosAL(glfMovimento(8, iRegistro), glfMovimento(10, iRegistro), 0)
                                glfDiasCorridosAP = supRetiraRetorno()
                                glfAnosAp = supRetiraRetorno()
                                glfMesesAP = supRetiraRetorno()
                                glfDiasAP = glbItemSelect

                                strSql = strSql & "," & glfDiasCorridosAP
                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                            Else
                                glfDiasCorridosAP = 0
                                glfAnosAp = 0
                                glfMesesAP = 0
                                glfDiasAP = 0
                                ' Eight zeros fill the eight day-count columns when there is no
                                ' end date, keeping the value count equal to the column list.
                                strSql = strSql & ",0
                                   ,0
                                   ,0
                                   ,0
                                   ,0
                                   ,0
                                   ,0
                                   ,0"
                            End If
                            ' dsMovimentoAtoLegal comes from field 16.
                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(16, iRegistro), "S")) & """"

                            ' 12.01.011
                            strSql = strSql & "," & BuscaCargoData(glfcdMatricula, mskSqContrato.Text, glfMovimento(8, iRegistro))

                            ' Closes the VALUES list after cdCargo, which BuscaCargoData finds for
                            ' this registration, contract and start date.
                            strSql &= ")"
                            If Not supCreateRecordset(strSql,
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordsetSNAP,
                                                  glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                    Next
                Else
                    ' In the other modes each record carries its own registration and contract.
                    ' Rows are therefore replaced one record at a time, deleting by key and then
                    ' inserting.
                    For iRegistro = 1 To UBound6(glfMovimento, 2)
                        ' The first record with a blank registration ends the loop.
                        If glfMovimento(1, iRegistro) = "" Then Exit For
                        If Trim(glfMovimento(1, iRegistro)) <> "" And glfMovimento(1, iRegistro) <> "0" Then
                            ' For a registration written with a hyphen before its last character,
                            ' the character second from the end is removed. For example, "1234-5"
                            ' has length 6, so Mid(...,1,4) gives "1234", plus "5", which is
                            ' 12345. If the remaining text is not numeric, CInt throws and the
                            ' Catch handles it.
                            If InStr(glfMovimento(1, iRegistro), "-") <> 0 Then
                                iNrMatricula = CInt(
                                        Mid(glfMovimento(1, iRegistro), 1, Len6(glfMovimento(1, iRegistro)) - 2) & Mid(
                                        glfMovimento(1, iRegistro), Len6(glfMovimento(1, iRegistro)), 1))
                            Else
                                iNrMatricula = CInt(glfMovimento(1, iRegistro))
                            End If
                            ' The delete key here includes the record's own sequence (field 23,
                            ' through Val), together with reference (24), start date (8), movement
                            ' type (15) and effectiveness (6).
                            strSql = String.Format("DELETE FROM MovimentoAtoLegal 
                                     WHERE CdMatricula        = {0}
                                       AND SqContrato         = {1}
                                       AND cdTipoMovimentoAto =  {2}
                                       AND cdTipoefetividade  =  {3}
                                       AND dtInicioValidade   = #{4}#
                                       AND sqMovimento        =  {5}
                                       AND cdReferencia       = ""{6}""", iNrMatricula,
                                                                          Val(glfMovimento(2, iRegistro)),
                                                                          Val(glfMovimento(15, iRegistro)),
                                                                          Val(glfMovimento(6, iRegistro)),
                                                                          Format6(glfMovimento(8, iRegistro), "mm/dd/yyyy"),
                                                                          Val(glfMovimento(23, iRegistro)),
                                                                          supDuplicaAspas(TrataNulo(glfMovimento(24, iRegistro), "S")))
                            If Not supCreateRecordset(strSql,
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordsetSNAP,
                                                  glbPlataforma) Then
                                Exit Sub
                            End If

                            ' The column list and order are the same as in the matrícula-mode
                            ' insert; only the sources of some values differ.
                            strSql = "INSERT INTO MovimentoAtoLegal 
                                    (
                                        CdMatricula, 
                                        SqContrato, 
                                        cdTipoMovimentoAto, 
                                        cdTipoEfetividade, 
                                        dtInicioValidade, 
                                        SqMovimento, 
                                        cdReferencia, 
                                        DtFinalValidade, 
                                        NrOcorrencia, 
                                        cdAtoPessoal, 
                                        cdTipoDocumentoLegal, 
                                        DtAnoDocumentoLegal, 
                                        NrDocumentoLegal, 
                                        dsObservacao, 
                                        cdFundamentacaoLegal,
                                        inApuracaoINSS, 
                                        nrDiasINSS, 
                                        nrMesesINSS, 
                                        nrAnosINSS, 
                                        nrOcorrenciaINSS, 
                                        nrDias, 
                                        nrDiasSIS, 
                                        nrMesesSIS, 
                                        nrAnosSIS, 
                                        dsMovimentoAtoLegal,
                                        cdCargo
                                    ) VALUES ("
                            ' The registration is converted again the same way as for the delete
                            ' above.
                            If InStr(glfMovimento(1, iRegistro), "-") <> 0 Then
                                strSql = strSql & CInt(Mid(glfMovimento(1, iRegistro), 1, Len6(glfMovimento(1, iRegistro)) - 2) &
                                                       Mid(
                                        glfMovimento(1, iRegistro), Len6(glfMovimento(1, iRegistro)), 1))
                            Else
                                strSql = strSql & CInt(glfMovimento(1, iRegistro))
                            End If
                            strSql = strSql & ", " & Val(glfMovimento(2, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(15, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(6, iRegistro))
                            strSql = strSql & ", #" & Format6(glfMovimento(8, iRegistro), "mm/dd/yyyy") & "#"
                            ' As in the other mode, a non-positive sequence falls back to the
                            ' record's position in the array.
                            If Val(glfMovimento(23, iRegistro)) > 0 Then
                                strSql = strSql & ", " & Val(glfMovimento(23, iRegistro))
                            Else
                                strSql = strSql & ", " & iRegistro
                            End If

                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(24, iRegistro), "S")) & """"
                            If IsDate6(glfMovimento(10, iRegistro)) Then
                                strSql = strSql & ", #" & Format6(glfMovimento(10, iRegistro), "mm/dd/yyyy") & "#"
                            Else
                                strSql = strSql & ", " & "null"
                            End If
                            strSql = strSql & ", " & Val(glfMovimento(9, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(4, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(11, iRegistro))
                            strSql = strSql & ", " & Val(glfMovimento(13, iRegistro))
                            ' In this mode the document number is inserted as typed, with no "0"
                            ' substitution for blanks.
                            strSql = strSql & ", """ & supDuplicaAspas(glfMovimento(14, iRegistro)) & """"
                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(25, iRegistro), "S")) & """"
                            strSql = strSql & ", " & Val(glfMovimento(26, iRegistro))
                            ' inApuracaoINSS is looked up in TipoEfetividade by the effectiveness
                            ' code in field 6, instead of being read from the grid.
                            glfApuracaoAnt = BuscaDescricao("TipoEfetividade", Val(glfMovimento(6, iRegistro)), "CdTipoEfetividade", "inApuracaoINSS", "")
                            strSql = strSql & "," & glfApuracaoAnt
                            ' Same two-pass day count as in the matrícula branch: flag 1 fills the
                            ' INSS columns and flag 0 fills nrDias and the SIS columns, reading
                            ' the extra results in the same fixed order.
                            If IsDate6(glfMovimento(10, iRegistro)) Then
                                glbItemSelect = RetornaDiasCorridosAL(glfMovimento(8, iRegistro), glfMovimento(10, iRegistro), 1)
                                glfDiasCorridosAP = supRetiraRetorno()
                                glfAnosAp = supRetiraRetorno()
                                glfMesesAP = supRetiraRetorno()
                                glfDiasAP = glbItemSelect

                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                                strSql = strSql & "," & glfDiasCorridosAP

                                glbItemSelect = RetornaDiasCorridosAL(glfMovimento(8, iRegistro), glfMovimento(10, iRegistro), 0)
                                glfDiasCorridosAP = supRetiraRetorno()
                                glfAnosAp = supRetiraRetorno()
                                glfMesesAP = supRetiraRetorno()
                                glfDiasAP = glbItemSelect

                                strSql = strSql & "," & glfDiasCorridosAP
                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                            Else
                                ' Without an end date all four day variables are zero, so the
                                ' eight appended values are all zeros.
                                glfDiasCorridosAP = 0
                                glfAnosAp = 0
                                glfMesesAP = 0
                                glfDiasAP = 0
                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                                strSql = strSql & "," & glfDiasCorridosAP
                                strSql = strSql & "," & glfDiasCorridosAP
                                strSql = strSql & "," & glfDiasAP
                                strSql = strSql & "," & glfMesesAP
                                strSql = strSql & "," & glfAnosAp
                            End If
                            ' dsMovimentoAtoLegal comes from field 16. The cargo lookup that
                            ' follows uses iNrMatricula and the record's own contract.
                            strSql = strSql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(16, iRegistro), "S")) & """"

                            ' 19.01.011
                            strSql = strSql & ", " & BuscaCargoData(iNrMatricula, Val(glfMovimento(2, iRegistro)), glfMovimento(8, iRegistro))

                            strSql = strSql & ")"
                            If Not supCreateRecordset(strSql,
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordsetSNAP,
                                                  glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                    Next
                End If

                ' The commit is reached only when every statement above succeeded. Any failed
                ' statement or exception leaves before this point.
                Call supCommitTrans()

                ' Registra os Logs
                If optMatricula.Value = True Then
                    ' After the commit, each snapshot record is checked against the grid. When no
                    ' grid record has the same registration, contract, document number (14) and
                    ' start date, the snapshot record is logged as an exclusion (iLinha 3). This
                    ' runs only in matrícula mode.
                    For iPosicao = 1 To UBound6(ArrayAnterior, 2)
                        iLinha = 3
                        For iRegistro = 1 To UBound6(glfMovimento, 2)
                            If ArrayAnterior(1, iPosicao) = glfMovimento(1, iRegistro) And
                                ArrayAnterior(2, iPosicao) = glfMovimento(2, iRegistro) And
                                ArrayAnterior(14, iPosicao) = glfMovimento(14, iRegistro) And
                                ArrayAnterior(8, iPosicao) = glfMovimento(8, iRegistro) Then
                                iLinha = 0
                                Exit For
                            End If
                        Next
                        If iLinha = 3 Then
                            ' The exclusion text uses the snapshot values, since that record no
                            ' longer exists in the grid.
                            glfDescricaoLog = "EXC MOVIMENTO ATO LEGAL - Matrícula:" & ArrayAnterior(1, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & ArrayAnterior(2, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Tipo do Ato:" & ArrayAnterior(4, iPosicao) & " - " & ArrayAnterior(19, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Data Início Validade:" & ArrayAnterior(8, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Data Fim Validade:" & ArrayAnterior(10, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Ocorrências:" & ArrayAnterior(9, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Ato Pessoal:" & ArrayAnterior(14, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Tipo Docto Legal:" & ArrayAnterior(11, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Ano Docto:" & ArrayAnterior(13, iPosicao)
                            glfDescricaoLog = glfDescricaoLog & " ;Nr.Docto:" & ArrayAnterior(14, iPosicao)

                            ' Grava o Log
                            supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                        End If
                    Next
                End If

                ' Deleta A Tabela Temp de Filtro desse codigo
                DeletaFiltroResultadoCod(0, 0, 35)

                ' Limpa_form runs only after a complete save. Any exit or exception above leaves
                ' the form as it was.
                Limpa_form()

            Catch ex As Exception
                ' Any exception goes to supTrataErro with the Err object. supCommitTrans and the
                ' exclusion logs are skipped on this path.
                Call supTrataErro(Err, Nothing)
            Finally
                ' Restores the default cursor on every path out of the Try block, including the
                ' authorization exit and the exits after failed statements.
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End Try

        End If
    End Sub


End Class
