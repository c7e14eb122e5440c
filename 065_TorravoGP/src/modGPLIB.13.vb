' Rebuilds a work table of placement periods for one cdMatricula and sqContrato pair, with entry
' and exit dates, for the summary by location. The single function collects L, F and E movements
' from HistoricoLotacao, periods from HistoricoCedencia and F or L movements from
' HistoricoLotacaoInfMan into a new table, and tags each row with a classification code. It then
' copies that table aside, empties it and refills it in date order, deriving each period's entry
' and exit dates from the next matching movement found in the copy. Last, it appends open rows for
' the current placement and sets the exit date of the newest entry. All SQL is built in the shared
' glbSQL string, and glbParametro carries a code at some points and a date at others; lookups that
' pass no recordset are read back through glbSnapShot.
Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports VBRUN

Imports VBLibrary.VB6.FixedLengthString

Imports VBLibrary
Imports VBLibrary.LIB
Imports VBLibrary.DAO
Imports VBLibrary.Compatibility.VB6

Imports vbnetAlias = VBLibrary.LIB
Imports VBLibrary.Constantes

Imports SULibrary

Partial Public Module modGPLIB
#Region "Pesquisas de Assentamentos Funcionais"

    ''' <summary>
    ''' PTabela names the work table, which the first statement creates with SELECT INTO, so nothing
    ''' else runs unless that creation succeeds. Each source gets a Tipo: 1 for HistoricoLotacao L/F
    ''' rows, 2 for HistoricoLotacao E rows, 3 for HistoricoCedencia rows and 4 for
    ''' HistoricoLotacaoInfMan rows, and the Tipo decides how each row's dates are derived later.
    ''' Failures of the DROP, ALTER TABLE and UPDATE statements are ignored. A failure when
    ''' creating, copying, clearing or refilling the table leaves the result False.
    ''' </summary>
    Public Function SubGeraHistLotSintetico_Antes(ByVal PMat As String, ByVal pSq As String, _
                                         ByVal PTabela As String) As Boolean
        ' rs is reused for three dynasets on PTabela. The first is the tagging pass, which sets
        ' cdClassificado to CdEmpresaTransf for E, CdFilialTransf for F, cdLocalTransf for L and 0
        ' otherwise; that includes the Tipo 3 rows, because their tpTransferencia is an empty
        ' string. The second is the rebuild pass, sorted by dtTransferencia, tipo and
        ' cdClassificado. The third reads the row with the newest dtEntrada for the final
        ' exit-date update.
        Dim rs As DAORecordset
        ' X holds the admission date from BuscaInformacaoFuncionario. It is the dtEntrada written
        ' for every row handled while no code is tracked yet, the lower bound of the first-period
        ' lookups, and the starting value of wDtRes.
        Dim X As String = ""
        ' XDtI holds the rescission date. It is read once before the rebuild and read again just
        ' before the final update. Only when IsDate6 accepts it does the newest row get it as
        ' dtSaida; that update matches tipo, cdClassificado, cdLocalTransf and dtTransferencia.
        ' Otherwise dtSaida is set to Null on rows matching only cdClassificado and
        ' dtTransferencia.
        Dim XDtI As String = ""
        ' wDtRes carries the start date of the period being built. It begins as the admission
        ' date, then takes each date a lookup returns through glbParametro, and finally dates the
        ' open current-placement row. For example, admission 03/10/2005 and a later move for the
        ' same code on 06/15/2006 make wDtRes 06/15/2006 after the first-period insert.
        Dim wDtRes As String = ""
        ' Tracks the cdClassificado of the last Tipo 1 or 2 row processed, and 0 sends a row to
        ' the admission-based branch. A row whose code equals the tracked one is skipped, so
        ' consecutive moves to the same code produce a single period. Tipo 3 and 4 rows never
        ' change the tracked value. It is seeded from the first sorted row only when that row is
        ' Tipo 1 or 2 with tpTransferencia L, and in that case the first row itself matches and is
        ' skipped.
        Dim cdClassificado As Short
        ' wDtInc is one day before the next period's start, computed with DateAdd6 "d", -1, so a
        ' found date of 06/15/2006 gives 06/14/2006. It is written as dtSaida for Tipo 1 and 4
        ' rows, and for Tipo 3 rows in the admission branch. On the next pass it is the strict
        ' lower bound of the lookup, so a movement dated exactly 06/15/2006 is still found.
        Dim wDtInc As String = ""
        ' Holds PTabela with "3" appended, so a PTabela of "HIST" gives "HIST3". The table is
        ' dropped, then refilled with a full copy of the tagged table. Every later lookup reads
        ' this copy, because PTabela itself is emptied and rebuilt row by row. The copy is not
        ' dropped at the end, so it remains after the call.
        Dim wNomeTab As Object = Nothing
        ' Val keeps only the leading numeric part, so "00123" becomes "123", "12A" becomes "12"
        ' and non-numeric input becomes "0". The invariant culture keeps a decimal point rather
        ' than a locale comma, so the text can be spliced into the SQL as a number literal.
        ' BuscaInformacaoFuncionario still receives the raw PMat.
        Dim wMat As String = Val(PMat).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ' Applies the same normalization to the contract value. wSq appears in every WHERE and
        ' INSERT, while pSq is passed unchanged to BuscaInformacaoFuncionario.
        Dim wSq As String = Val(pSq).ToString(System.Globalization.CultureInfo.InvariantCulture)


        ' Stays False on every Exit Function and whenever a guarding call returns nonzero and the
        ' nested If chain falls through. True is set only after the open current-placement rows
        ' have been appended and the final read of the newest entry has opened, even if that read
        ' finds no row.
        SubGeraHistLotSintetico_Antes = False


10:     glbSQL = "Select cdMatricula, sqContrato, dtTransferencia, #01/01/1900# as DtFim, cdLocalTransf, TpTransferencia, CdEmpresaTransf, CdFilialTransf, CdMatriculaTransf, SqContratoTransf, inTransferencia, 1 as tipo "
20:     glbSQL = glbSQL & " into " & PTabela
30:     glbSQL = glbSQL & " from HistoricoLotacao"
40:     glbSQL = glbSQL & " where cdMatricula = " & wMat
50:     glbSQL = glbSQL & " and sqContrato =" & wSq
        '22/10/2008 - Inclusao dos afastados para serem listados por locais de trabalho
60:     glbSQL = glbSQL & " and tpTransferencia IN('L','F')"
70:     glbSQL = glbSQL & " Union Select cdMatricula, sqContrato, dtTransferencia, #01/01/1900# as DtFim, cdLocalTransf, TpTransferencia, CdEmpresaTransf, CdFilialTransf, CdMatriculaTransf, SqContratoTransf, inTransferencia, 2 as tipo "
80:     glbSQL = glbSQL & " from HistoricoLotacao"
90:     glbSQL = glbSQL & " where cdMatricula = " & wMat
100:    glbSQL = glbSQL & " and sqContrato =" & wSq
110:    glbSQL = glbSQL & " and tpTransferencia = 'E'"
        '06/02/2007 - INCLUSAO DAS PENDENCIAS A CLASSIFICAR = Geracao dos Relatórios Globais
        ' TIPO 3 e 4
120:    glbSQL = glbSQL & " union select cdMatricula, sqContrato, dtInicio as dtTransferencia, dtFim, cdLocalCedencia as cdLocalTransf, """", 0, 0, 0, 0, """", 3 as tipo "
130:    glbSQL = glbSQL & " from HistoricoCedencia"
140:    glbSQL = glbSQL & " where cdMatricula = " & wMat
150:    glbSQL = glbSQL & " and sqContrato =" & wSq
160:    glbSQL = glbSQL & " UNION "
170:    glbSQL = glbSQL & " Select cdMatricula, sqContrato, DtTransferencia, #01/01/1900# as DtFim, CdLocalTransf, TpTransferencia, CdEmpresaTransf, CdFilialTransf, CdMatriculaTransf, SqContratoTransf, inTransferencia, 4 as tipo"
180:    glbSQL = glbSQL & " FROM HistoricoLotacaoInfMan where (tpTransferencia ='F' or tpTransferencia = 'L') and cdMatricula = " & wMat & " and sqContrato = " & wSq

190:    glbSQL = glbSQL & " order by DtTransferencia DESC "

200:    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
            '07/02/2007 - Acertar e nao considerar os movimentos apos a data de liberacao
210:        cdClassificado = 0

220:        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtEntrada DateTime"
230:        If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
240:        End If
250:        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtSaida DateTime"
260:        If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
270:        End If

280:        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN cdClassificado double"
290:        If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
300:        End If


310:        glbSQL = "select * from " & PTabela

320:        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) = 0 Then
330:            If rs.EOF = False Then
340:                Do While rs.EOF = False

350:                    glbParametro = "0"
360:                    If rs("tpTransferencia").Value = "E" Then
370:                        glbParametro = rs("CdEmpresaTransf").Value
380:                    ElseIf rs("tpTransferencia").Value = "F" Then
390:                        glbParametro = rs("CdFilialTransf").Value
400:                    ElseIf rs("tpTransferencia").Value = "L" Then
410:                        glbParametro = rs("cdLocalTransf").Value
420:                    End If

430:                    glbSQL = "UPDATE " & PTabela & " set cdClassificado = " & glbParametro
440:                    glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
450:                    glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
460:                    glbSQL = glbSQL & "   and TpTransferencia = """ & supDuplicaAspas(rs("tpTransferencia").Value) & """"
470:                    glbSQL = glbSQL & "   and Tipo = " & rs("Tipo").Value
480:                    glbSQL = glbSQL & "   and dtTransferencia =  #" & VB6Methods.Format6(rs("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#"

490:                    If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
500:                    End If

510:                    rs.MoveNext()
520:                Loop
530:            End If
540:            rs.Close()

                '    Inicio de correcao para colocacao de dtInicio e dt Fim das lotacoes

550:            glbSQL = "select * from " & PTabela
560:            glbSQL = glbSQL & " order by dtTransferencia, tipo, cdClassificado"
570:            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) = 0 Then
580:                VB6Methods.DoEvents6()

590:                wNomeTab = PTabela & 3

600:                glbSQL = "Drop Table " & wNomeTab
610:                If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
615:                End If

620:                glbSQL = "Select * into " & wNomeTab
630:                glbSQL = glbSQL & " from " & PTabela
640:                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
650:                    glbSQL = "DELETE from " & PTabela
660:                    If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
670:                        X = BuscaInformacaoFuncionario(PMat, pSq, "dtAdmissao")
680:                        wDtRes = X
690:                        XDtI = BuscaInformacaoFuncionario(PMat, pSq, "dtCalcRescisao")

700:                        If rs.EOF = False Then
                                '22/10/2008 - Inclusao dos Pendentes na mudanca de contrato
710:                            If (rs("Tipo").Value = 1 Or rs("Tipo").Value = 2) And rs("tpTransferencia").Value = "L" Then
711:                                cdClassificado = rs("cdClassificado").Value
712:                            End If
720:                            Do While rs.EOF = False

730:                                If cdClassificado = 0 Or cdClassificado <> rs("cdClassificado").Value Then
740:                                    If cdClassificado = 0 Then
750:                                        wDtRes = X
                                            '22/10/2008 - Inclusao dos pendentes a classificar
760:                                        If rs("Tipo").Value = 1 Or rs("Tipo").Value = 2 Or rs("Tipo").Value = 4 Then
770:                                            glbSQL = "select TOP 1 dtTransferencia from " & wNomeTab
780:                                            glbSQL = glbSQL & " where cdClassificado = " & rs("cdClassificado").Value
790:                                            glbSQL = glbSQL & "  and  dtTransferencia > #" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#"
800:                                            glbSQL = glbSQL & "  and Tipo =" & rs("Tipo").Value
810:                                            glbSQL = glbSQL & " order by dtTransferencia ASC"
820:                                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
                                                    ' The first-period lookup asks the copy for the
                                                    ' earliest movement with the same code and Tipo
                                                    ' dated after the admission date, and that date
                                                    ' closes the period. A failed query returns False.
                                                    ' By then PTabela has already been emptied and holds
                                                    ' only the rows inserted so far, while wNomeTab
                                                    ' still holds the full tagged copy.
                                                    Exit Function
830:                                            End If
840:                                            If glbSnapShot.EOF Then
850:                                                glbSnapShot.Close()
                                                    'MELHOR
860:                                                glbSQL = "select TOP 1 dtTransferencia from " & wNomeTab
870:                                                glbSQL = glbSQL & " where cdClassificado <> " & rs("cdClassificado").Value
880:                                                glbSQL = glbSQL & "  and  tipo = " & rs("Tipo").Value
890:                                                glbSQL = glbSQL & "  and  dtTransferencia > #" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#"
900:                                                glbSQL = glbSQL & " order by dtTransferencia ASC"
910:                                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
                                                        ' When the same code has no later movement, the
                                                        ' earliest later movement of any other code with the
                                                        ' same Tipo is used instead. If this also finds
                                                        ' nothing, wDtRes stays at admission. An admission
                                                        ' date of 03/10/2005 then gives an entry of
                                                        ' 03/10/2005 and an exit of 03/09/2005 for rows
                                                        ' whose dtSaida comes from wDtInc. A failed query
                                                        ' returns False.
                                                        Exit Function
920:                                                End If
930:                                            End If
940:                                            If glbSnapShot.EOF = False Then
                                                    '02/07/2007 - >= por > para tirar as pendencias
950:                                                wDtRes = glbSnapShot("DtTransferencia").Value
960:                                            End If
970:                                            glbSnapShot.Close()
980:                                        Else
990:                                            wDtRes = rs("DtTransferencia").Value
1000:                                       End If
1010:                                       wDtInc = VB6VariantMethods.DateAdd6("d", -1, wDtRes)
1020:                                       glbSQL = " INSERT INTO  " & PTabela
1030:                                       glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, dtFim, TpTransferencia, cdMatriculaTransf, SqContratoTransf, CdEmpresaTransf, CdFilialTransf, CdLocalTransf, Tipo, inTransferencia, dtEntrada, dtSaida, cdClassificado) "
1040:                                       glbSQL = glbSQL & " values (" & wMat & " ,"
1050:                                       glbSQL = glbSQL & wSq & " ,"
1060:                                       glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#,"
1070:                                       glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
1080:                                       glbSQL = glbSQL & """" & supDuplicaAspas(rs("tpTransferencia").Value) & ""","
1090:                                       glbSQL = glbSQL & rs("CdMatriculaTransf").Value & ","
1100:                                       glbSQL = glbSQL & rs("SqContratoTransf").Value & ","
1110:                                       glbSQL = glbSQL & rs("CdEmpresaTransf").Value & ","
1120:                                       glbSQL = glbSQL & rs("CdFilialTransf").Value & ","
1130:                                       glbSQL = glbSQL & rs("cdLocalTransf").Value & ","
1140:                                       glbSQL = glbSQL & rs("Tipo").Value & "," & """" & supDuplicaAspas(rs("inTransferencia").Value) & """" & ","
                                            '22/10/2008 - Inclusao das Pendencias a Classificar
1150:                                       If rs("Tipo").Value = 2 Then
1160:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(X, "mm/dd/yyyy", 0, 0) & "#," & "#" & VB6Methods.Format6(rs("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
1170:                                       Else
                                                '08/02/2007
1180:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(X, "mm/dd/yyyy", 0, 0) & "#" & ",#" & VB6Methods.Format6(wDtInc, "mm/dd/yyyy", 0, 0) & "#,"
1190:                                       End If
1200:                                       glbSQL = glbSQL & rs("cdClassificado").Value
1210:                                       glbSQL = glbSQL & " )"
1220:                                       If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
                                                ' The inserted row copies the sorted row's own keys,
                                                ' codes, Tipo, inTransferencia and cdClassificado,
                                                ' and always uses the admission date as dtEntrada. A
                                                ' Tipo 2 row takes its dtFim as dtSaida, which for
                                                ' these rows is the #01/01/1900# value set in the
                                                ' first query. Every other row takes wDtInc. A
                                                ' failed insert returns False.
                                                Exit Function
1230:                                       End If
1240:                                   Else
1250:                                       If rs("Tipo").Value = 1 Or rs("Tipo").Value = 2 Or rs("Tipo").Value = 4 Then
1260:                                           glbSQL = "select TOP 1 dtTransferencia, tpTransferencia from " & wNomeTab
1270:                                           glbSQL = glbSQL & " where cdClassificado = " & rs("cdClassificado").Value
1280:                                           glbSQL = glbSQL & "   and tipo = " & rs("Tipo").Value


1290:                                           glbSQL = glbSQL & "   and dtTransferencia > #" & VB6Methods.Format6(wDtInc, "mm/dd/yyyy", 0, 0) & "#"
1300:                                           glbSQL = glbSQL & " order by dtTransferencia ASC"

1310:                                           If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
                                                    ' This branch handles rows whose code differs from
                                                    ' the tracked one. It finds the earliest copy
                                                    ' movement with the same code and Tipo dated after
                                                    ' wDtInc, so anything dated on or after the current
                                                    ' period's start qualifies, including the row
                                                    ' itself. The found date is left in glbParametro.
                                                    ' Tipo 3 rows skip both lookups, so glbParametro
                                                    ' keeps its previous value for them.
                                                    Exit Function
1320:                                           End If
1330:                                           If glbSnapShot.EOF Then
1340:                                               glbSnapShot.Close()
1350:                                               glbSQL = "select TOP 1 dtTransferencia,tpTransferencia from " & wNomeTab
1360:                                               glbSQL = glbSQL & " where cdClassificado <> " & rs("cdClassificado").Value
                                                    '22/10/2008 - Tratamento das transferencias feitas em DEsligamento/Afastamento
1370:                                               glbSQL = glbSQL & "   and tipo = " & rs("Tipo").Value
1380:                                               glbSQL = glbSQL & "   and dtTransferencia > #" & VB6Methods.Format6(wDtInc, "mm/dd/yyyy", 0, 0) & "#"
1390:                                               glbSQL = glbSQL & " order by dtTransferencia ASC"
1400:                                               If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
                                                        ' The fallback accepts any other code with the same
                                                        ' Tipo. If both lookups come back empty,
                                                        ' glbParametro keeps whatever it held before. That
                                                        ' is the previous found date, or the last value from
                                                        ' the tagging pass, and wDtInc is then derived from
                                                        ' it.
                                                        Exit Function
1410:                                               End If
1420:                                           End If
1430:                                           If glbSnapShot.EOF = False Then
1440:                                               glbParametro = glbSnapShot("DtTransferencia").Value
1450:                                           End If
1460:                                           glbSnapShot.Close()
1470:                                       End If
1480:                                       wDtInc = VB6VariantMethods.DateAdd6("d", -1, glbParametro)

1490:                                       glbSQL = " INSERT INTO  " & PTabela
1500:                                       glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, dtFim, TpTransferencia, cdMatriculaTransf, SqContratoTransf, CdEmpresaTransf, CdFilialTransf, CdLocalTransf, Tipo, inTransferencia, dtEntrada, dtSaida, cdClassificado) "
1510:                                       glbSQL = glbSQL & " values (" & wMat & " ,"
1520:                                       glbSQL = glbSQL & wSq & " ,"
1530:                                       glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#,"
1540:                                       glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
1550:                                       glbSQL = glbSQL & """" & supDuplicaAspas(rs("tpTransferencia").Value) & ""","
1560:                                       glbSQL = glbSQL & rs("CdMatriculaTransf").Value & ","
1570:                                       glbSQL = glbSQL & rs("SqContratoTransf").Value & ","
1580:                                       glbSQL = glbSQL & rs("CdEmpresaTransf").Value & ","
1590:                                       glbSQL = glbSQL & rs("CdFilialTransf").Value & ","
1600:                                       glbSQL = glbSQL & rs("cdLocalTransf").Value & ","
1610:                                       glbSQL = glbSQL & rs("Tipo").Value & "," & """" & supDuplicaAspas(rs("inTransferencia").Value) & """" & ","

                                            '02/07/2007
1620:                                       If rs("Tipo").Value = 2 Or rs("Tipo").Value = 3 Then
1630:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#," & "#" & VB6Methods.Format6(rs("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
1640:                                       Else
1650:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#,#" & VB6Methods.Format6(wDtInc, "mm/dd/yyyy", 0, 0) & "#,"
1660:                                       End If


1670:                                       glbSQL = glbSQL & rs("cdClassificado").Value
1680:                                       glbSQL = glbSQL & " )"
1690:                                       If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
                                                ' Tipo 2 and 3 rows keep their own DtTransferencia
                                                ' and dtFim as entry and exit, so a Tipo 3 period
                                                ' keeps its recorded end. Other rows use wDtRes and
                                                ' wDtInc. For example, wDtRes 06/15/2006 and a found
                                                ' date of 09/01/2007 give an entry of 06/15/2006 and
                                                ' an exit of 08/31/2007. wDtRes then moves to
                                                ' 09/01/2007 when glbParametro holds a date. A
                                                ' failed insert returns False.
                                                Exit Function
1700:                                       End If
1710:                                       If VB6Methods.IsDate6(glbParametro) Then
1720:                                           wDtRes = glbParametro
1730:                                       End If
1740:                                   End If
1750:                                   If rs("Tipo").Value = 1 Or rs("Tipo").Value = 2 Then
1760:                                       cdClassificado = rs("cdClassificado").Value
1770:                                   End If
1780:                               End If
1800:                               rs.MoveNext()
1810:                           Loop
1820:                       End If


                            '' pRoceSSO DE CLASSIFICAÇÃO POR LOTACAO.
                            'classificações para o sintetico por lotacao.

1830:                       glbSQL = "select TOP 1 dtTransferencia, tpTransferencia, cdFilialTransf from " & wNomeTab
1840:                       glbSQL = glbSQL & " where  tpTransferencia <> 'F'"
1850:                       glbSQL = glbSQL & " order by dtTransferencia Desc"
1860:                       If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then
1870:                           Dim wDtTransferencia As String = ""
1880:                           Dim wtipoTransferencia As String
1890:                           wtipoTransferencia = ""
1895:                           Dim X1 As Short

1900:                           If Not glbSnapShot.EOF Then
1910:                               wDtTransferencia = glbSnapShot("DtTransferencia").Value
1930:                               wtipoTransferencia = glbSnapShot("tpTransferencia").Value
                                    '02/07/2007 - fixado para colocar "L" como tipo de Transf do ultimo.
1940:                               If wtipoTransferencia = "E" Then
1950:                                   wtipoTransferencia = "L"
1960:                               End If
1980:                               X1 = glbSnapShot("CdFilialTransf").Value
1990:                           End If
2000:                           glbSnapShot.Close()

2010:                           If VB6Methods.IsDate6(glbParametro) Then
2020:                               wDtRes = glbParametro
2030:                           End If
2040:                           glbParametro = BuscaInformacaoFuncionario(PMat, pSq, "cdLocal")

2050:                           X1 = BuscaInformacaoFuncionario(PMat, pSq, "cdFilial")


2060:                           glbSQL = " INSERT INTO  " & PTabela
2070:                           glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, dtFim, TpTransferencia, cdMatriculaTransf, SqContratoTransf, CdEmpresaTransf, CdFilialTransf, CdLocalTransf, Tipo, inTransferencia, dtEntrada, dtSaida, cdClassificado) "
2080:                           glbSQL = glbSQL & " values (" & wMat & " ,"
2090:                           glbSQL = glbSQL & wSq & " ,"



2100:                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#,"
2110:                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#,"
2120:                           glbSQL = glbSQL & """" & supDuplicaAspas(wtipoTransferencia) & """" & ","
2130:                           glbSQL = glbSQL & 0 & ","
2140:                           glbSQL = glbSQL & 0 & ","
2150:                           glbSQL = glbSQL & 0 & ","
2160:                           glbSQL = glbSQL & X1 & ","
2170:                           glbSQL = glbSQL & Val(glbParametro) & ","
2180:                           glbSQL = glbSQL & 1 & "," & """" & supDuplicaAspas("O") & """" & ","
2190:                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#" & ",null,"
2200:                           glbSQL = glbSQL & Val(glbParametro)
2210:                           glbSQL = glbSQL & " )"
2220:                           If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then

2230:                               rs.Close()
2240:                               glbSQL = "select TOP 1 dtTransferencia, tpTransferencia, cdFilialTransf from " & wNomeTab
2250:                               glbSQL = glbSQL & "   where  tpTransferencia = 'F'"
2260:                               glbSQL = glbSQL & " order by dtTransferencia Desc"
2270:                               If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then


2280:                                   If glbSnapShot.EOF = False Then
2290:                                       wDtTransferencia = glbSnapShot("DtTransferencia").Value
2300:                                       wtipoTransferencia = glbSnapShot("tpTransferencia").Value

                                            '02/07/2007 -inclusao do teste abaixo
2310:                                       If X1 <> glbSnapShot("CdFilialTransf").Value Then
2320:                                           glbSQL = " INSERT INTO  " & PTabela
2330:                                           glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, dtFim, TpTransferencia, cdMatriculaTransf, SqContratoTransf, CdEmpresaTransf, CdFilialTransf, CdLocalTransf, Tipo, inTransferencia, dtEntrada, dtSaida, cdClassificado) "
2340:                                           glbSQL = glbSQL & " values (" & wMat & " ,"
2350:                                           glbSQL = glbSQL & wSq & " ,"
2360:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtTransferencia, "mm/dd/yyyy", 0, 0) & "#,"
2370:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtTransferencia, "mm/dd/yyyy", 0, 0) & "#,"
2380:                                           glbSQL = glbSQL & """" & supDuplicaAspas(wtipoTransferencia) & """" & ","
2390:                                           glbSQL = glbSQL & 0 & ","
2400:                                           glbSQL = glbSQL & 0 & ","
2410:                                           glbSQL = glbSQL & 0 & ","
2420:                                           glbSQL = glbSQL & X1 & ","
2430:                                           glbSQL = glbSQL & 0 & ","
2440:                                           glbSQL = glbSQL & 1 & "," & """" & supDuplicaAspas("O") & """" & ","
2450:                                           glbSQL = glbSQL & "#" & VB6Methods.Format6(wDtTransferencia, "mm/dd/yyyy", 0, 0) & "#,null,"
2460:                                           glbSQL = glbSQL & Val(glbParametro)
2470:                                           glbSQL = glbSQL & " )"
2480:                                           If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
                                                    ' Both open rows use the current cdFilial (X1) and
                                                    ' cdLocal from BuscaInformacaoFuncionario, Tipo 1,
                                                    ' inTransferencia "O", a Null dtSaida and the
                                                    ' current cdLocal as cdClassificado. The first row
                                                    ' is dated wDtRes and takes the tpTransferencia of
                                                    ' the latest non-F movement in the copy, with E
                                                    ' mapped to L. This second row is added only when
                                                    ' the latest F movement's CdFilialTransf differs
                                                    ' from the current filial; it is dated on that
                                                    ' movement and has cdLocalTransf 0. A failed insert
                                                    ' returns False.
                                                    Exit Function
2490:                                           End If
2500:                                       End If
2510:                                   End If
2530:                                   glbSnapShot.Close()

2540:                                   glbSQL = "select top 1 * from " & PTabela
2550:                                   glbSQL = glbSQL & " order by dtentrada DESC "
2560:                                   XDtI = BuscaInformacaoFuncionario(PMat, pSq, "dtCalcRescisao")


2570:                                   If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) = 0 Then
2580:                                       If rs.EOF = False Then
2590:                                           If rs.EOF = False Then
2600:                                               glbParametro = rs("cdClassificado").Value
2610:                                               wDtRes = rs("DtTransferencia").Value
2620:                                           End If
2630:                                           If VB6Methods.IsDate6(XDtI) Then
2640:                                               glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & VB6Methods.Format6(XDtI, "mm/dd/yyyy", 0, 0) & "#"
2650:                                               glbSQL = glbSQL & " WHERE cdmatricula = " & wMat
2660:                                               glbSQL = glbSQL & "   and sqcontrato = " & wSq
2670:                                               glbSQL = glbSQL & "   and tipo = " & rs("Tipo").Value
2680:                                               glbSQL = glbSQL & "   and cdClassificado = " & Val(glbParametro)
2690:                                               glbSQL = glbSQL & "   and cdLocalTransf = " & rs("cdLocalTransf").Value
2700:                                               glbSQL = glbSQL & "   and dtTransferencia =  #" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#"
2710:                                               If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
2720:                                               End If
2730:                                           Else
2740:                                               glbSQL = "UPDATE " & PTabela & " set dtSaida = Null"
2750:                                               glbSQL = glbSQL & " WHERE cdmatricula = " & wMat

2760:                                               glbSQL = glbSQL & "   and sqcontrato = " & wSq
2770:                                               glbSQL = glbSQL & "   and cdClassificado = " & Val(glbParametro)
2780:                                               glbSQL = glbSQL & "   and dtTransferencia =  #" & VB6Methods.Format6(wDtRes, "mm/dd/yyyy", 0, 0) & "#"
2790:                                               If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
2800:                                               End If
2810:                                           End If

2820:                                       End If
2830:                                       rs.Close()
2840:                                       SubGeraHistLotSintetico_Antes = True
2850:                                       Exit Function
2860:                                   End If
2865:                               End If
2870:                           End If
2880:                       End If
2890:                   End If
2900:               End If
2910:           End If
2920:       End If
2930:   End If
    End Function

#End Region

End Module
