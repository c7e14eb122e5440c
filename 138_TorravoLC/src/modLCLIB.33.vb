' Installs the stored procedure SP_MAPA_OUTROS in the connected database and keeps it at the
' version this code expects. The function reads the procedure's stored text, pulls out the number
' after its "--VERSAO:" marker and drops the procedure when that number differs from the one this
' code writes. When the procedure is absent or was just dropped, the full CREATE PROCEDURE text is
' built in the shared glbSQL and executed. The procedure itself rebuilds one user's
' MAPACOMPARATIVO rows for a process in a fixed order: proposals first, then disqualifications,
' then each supplier's global price, then zero-price rows for items nobody quoted.
Imports Microsoft.VisualBasic.Strings
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Text

Imports VBLibrary

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.clsControls

Imports [AS].Comum
Imports [AS].Comum.clsSQL
Imports [AS].GridPaginada
Imports [AS].PainelProcesso

Imports LC.Resources.Strings

Partial Public Module modLCLIB

#Region "Scripts"

    ''' <summary>
    ''' Returns True when the procedure is already at the current version or was created, and False
    ''' when creation reports failure or any exception is caught. It has to run before anything
    ''' executes SP_MAPA_OUTROS, because that code would otherwise find an older procedure body or
    ''' none at all.
    ''' </summary>
    Public Function funCria_SP_MAPA_OUTROS() As Boolean


        Dim strSQL As New StringBuilder
        Try
            ' The result starts as False, so both the early Exit Function and the Catch path
            ' return False without setting it again.
            funCria_SP_MAPA_OUTROS = False


            ' strVersao holds the version this code writes into the procedure. shtVersao is a
            ' flag: 0 means the procedure must be created, and -1 means the installed one already
            ' matches.
            Dim strVersao As Short
            Dim shtVersao As Short

            ' Any change to the SQL text below needs this number raised as well. Otherwise a
            ' database that already has version 3 keeps its old body, because the check at the top
            ' skips the CREATE.
            strVersao = 3


            ' The flag stays 0 when the query finds no text rows, which is the case of a database
            ' where the procedure was never created, so creation runs.
            shtVersao = 0
            Using qry As clsQuery = clsQuery.NewRaw("")
                With qry
                    ' SYSCOMMENTS can hold a procedure's text in several rows. ORDER BY NUMBER
                    ' makes the first row read the one that starts with CREATE PROCEDURE, and the
                    ' cast keeps only its first 350 characters, which is where the version marker
                    ' sits.
                    .Append("SELECT ISNULL(CAST(TEXT as VARCHAR(350)),0) as TEXT FROM SYSCOMMENTS WHERE ID = OBJECT_ID('SP_MAPA_OUTROS') ORDER BY NUMBER")
                    .Open("", -1)
                    If .HasRecords Then
                        ' The code takes the four characters after the first ":" in the text and
                        ' converts them with Val. With "--VERSAO:3" followed by a line break, Mid
                        ' returns "3" and the break characters, and Val gives 3, which matches.
                        ' The marker must therefore stay within the first 350 characters and be
                        ' the first colon in them, and a version number has at most four digits.
                        If strVersao = Val(Mid(.Field("text").AsString, InStr(1, .Field("text").AsString, ":") + 1, 4)) Then
                            ' The version matches, so the drop and the rebuild are both skipped.
                            shtVersao = -1
                        Else
                            ' Any other number, including 0 from text that has no readable marker,
                            ' drops the old procedure so that the CREATE below does not fail
                            ' because the name exists. If the drop throws, the Catch block reports
                            ' it and the function returns False.
                            clsSQL.RawExecuta("DROP PROCEDURE SP_MAPA_OUTROS", Nothing)
                        End If
                    End If
                End With
            End Using

            ' Reached when no procedure existed or the old one was just dropped.
            If shtVersao = 0 Then

                ' The procedure text is built in the shared global glbSQL, so whatever that
                ' variable held before this call is replaced.
                glbSQL = "CREATE PROCEDURE SP_MAPA_OUTROS" & vbNewLine
                glbSQL = glbSQL & " (@CDUSUARIO INT," & vbNewLine
                glbSQL = glbSQL & " @DTANOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @CDTIPOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @CDTIPOMODALIDADE INT," & vbNewLine
                glbSQL = glbSQL & " @NRPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @LOTE  INT," & vbNewLine
                glbSQL = glbSQL & " @PREGAO INT," & vbNewLine
                glbSQL = glbSQL & " @LANCE INT, " & vbNewLine
                ' The procedure treats @LOTE = -1 as "every lot" and any other value as one lot
                ' number. Rows for suppliers who are on the attendance list but have no proposal
                ' are added only when @IMPRIMEFORNECEDORSEMPROPOSTA is 1.
                glbSQL = glbSQL & " @IMPRIMEFORNECEDORSEMPROPOSTA INT) " & vbNewLine
                ' This marker sits between the parameter list and AS, which keeps it inside the
                ' first 350 characters that the version check reads. Its number comes from
                ' strVersao.
                glbSQL = glbSQL & " --VERSAO:" & strVersao & vbNewLine
                ' These locals receive cursor FETCH results, and several are reused by later
                ' cursors. In particular, @LOTE, @NRITEM and @CDFORNECEDOR are overwritten with
                ' each fetch, so their parameter values are lost after the first cursor opens.
                glbSQL = glbSQL & " AS DECLARE @CDFORNECEDOR INT," & vbNewLine
                glbSQL = glbSQL & " @NRITEM INT," & vbNewLine
                glbSQL = glbSQL & " @CDMATERIAL INT," & vbNewLine
                glbSQL = glbSQL & " @VLCOTACAOPROPOSTA MONEY," & vbNewLine
                glbSQL = glbSQL & " @CDPORTEEMPRESA INT," & vbNewLine
                glbSQL = glbSQL & " @QTDEITEMOBJETO MONEY," & vbNewLine
                glbSQL = glbSQL & " @QTDEITEMPROPOSTA MONEY," & vbNewLine
                glbSQL = glbSQL & " @CDTIPODESCLASSIFICACAO INT," & vbNewLine
                glbSQL = glbSQL & " @VLPRECOGLOBAL MONEY," & vbNewLine
                glbSQL = glbSQL & " @QUANTIDADEITEM AS INT, " & vbNewLine
                glbSQL = glbSQL & " @PREGAOPORLOTE AS INT," & vbNewLine
                glbSQL = glbSQL & " @MARCAITEM VARCHAR(30)," & vbNewLine
                glbSQL = glbSQL & " @DSPRAZOEXECUCAO VARCHAR(30)," & vbNewLine
                glbSQL = glbSQL & " @NMFORNECEDOR  VARCHAR(150)," & vbNewLine
                glbSQL = glbSQL & " @NMFANTASIA VARCHAR(150)," & vbNewLine
                glbSQL = glbSQL & " @PARAMETROLOTE INT," & vbNewLine
                glbSQL = glbSQL & " @PROCESSOCONCESSAO INT" & vbNewLine
                glbSQL = glbSQL & " --ELIMINA OS REGISTRO DA TABELA MAPACOMPARATIVO" & vbNewLine
                ' The delete is scoped only by user, so each run removes this user's rows for
                ' every process, not just the one being mapped. The table therefore holds at most
                ' one map per user at a time.
                glbSQL = glbSQL & " DELETE MAPACOMPARATIVO WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                ' @LOTE is a FETCH target in the first cursor and in the disqualification cursor.
                ' The lot the caller asked for is copied here first, and every later lot filter
                ' reads @PARAMETROLOTE instead of @LOTE.
                glbSQL = glbSQL & " SET @PARAMETROLOTE = @LOTE" & vbNewLine
                ' A process with no concession id gets 0 and uses ITEMOBJETO. A nonzero id
                ' switches every item query below to ITEMCONCESSAO and its qtdeItem column. If no
                ' PROCESSOLICITATORIO row matches, the subquery yields NULL, no "= 0" test is
                ' true, and the ITEMCONCESSAO branches run.
                glbSQL = glbSQL & " SET @PROCESSOCONCESSAO = (SELECT COALESCE(idConcessao,0) AS idConcessao FROM PROCESSOLICITATORIO" & vbNewLine
                glbSQL = glbSQL & "                           WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                             AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                             AND CDTIPOPROCESSO = @CDTIPOPROCESSO)" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & " --SELECIONA AS PROPOSTAS PARA INSERIR NA TABELA MAPACOMPARATIVO" & vbNewLine
                ' Four branches each declare the same cursor name, covering every lot or one lot,
                ' crossed with the ITEMOBJETO or the ITEMCONCESSAO item table. Only one DECLARE
                ' runs in a given execution, which is why the same name can appear four times.
                glbSQL = glbSQL & " IF @LOTE = (-1)" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "       IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "       BEGIN" & vbNewLine
                ' The join keeps only proposal rows whose lot and item exist in the item table,
                ' and brings in the supplier's company-size code from PROPONENTE and its names
                ' from FORNECEDOR.
                glbSQL = glbSQL & "            DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "            SELECT P.CDFORNECEDOR, P.LOTE, P.NRITEMPROPOSTA AS NRITEM, I.CDMATERIAL, P.VLCOTACAOPROPOSTA, P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, I.QTITEMOBJETO AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, P.MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "            FROM PROPOSTA AS P, ITEMOBJETO AS I, PROPONENTE AS E, FORNECEDOR AS F " & vbNewLine
                glbSQL = glbSQL & "            WHERE P.DTANOPROCESSO = I.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = I.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.LOTE = I.LOTE         " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRITEMPROPOSTA = I.NRITEM         " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = E.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = E.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = E.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = F.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "            ORDER BY P.LOTE, NRITEMPROPOSTA  " & vbNewLine
                glbSQL = glbSQL & "       END" & vbNewLine
                glbSQL = glbSQL & "       ELSE" & vbNewLine
                glbSQL = glbSQL & "       BEGIN" & vbNewLine
                glbSQL = glbSQL & "            DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                ' The concession variant differs only in its item table and in taking the item
                ' quantity from qtdeItem, which is returned under the same QTDEITEMOBJETO alias so
                ' the FETCH list stays the same.
                glbSQL = glbSQL & "            SELECT P.CDFORNECEDOR, P.LOTE, P.NRITEMPROPOSTA AS NRITEM, I.CDMATERIAL, P.VLCOTACAOPROPOSTA, P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, I.qtdeItem AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, P.MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "            FROM PROPOSTA AS P, ITEMCONCESSAO AS I, PROPONENTE AS E, FORNECEDOR AS F " & vbNewLine
                glbSQL = glbSQL & "            WHERE P.DTANOPROCESSO = I.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = I.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.LOTE = I.LOTE         " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRITEMPROPOSTA = I.NRITEM         " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = E.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = E.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = E.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = F.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "            ORDER BY P.LOTE, NRITEMPROPOSTA  " & vbNewLine
                glbSQL = glbSQL & "       END" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                glbSQL = glbSQL & "ELSE" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "       IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "       BEGIN" & vbNewLine
                glbSQL = glbSQL & "            DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "            SELECT P.CDFORNECEDOR, P.LOTE, P.NRITEMPROPOSTA AS NRITEM, I.CDMATERIAL, P.VLCOTACAOPROPOSTA, P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, I.QTITEMOBJETO AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, P.MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "            FROM PROPOSTA AS P, ITEMOBJETO AS I, PROPONENTE AS E, FORNECEDOR AS F " & vbNewLine
                glbSQL = glbSQL & "            WHERE P.DTANOPROCESSO = I.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = I.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.LOTE = I.LOTE         " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRITEMPROPOSTA = I.NRITEM         " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = E.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = E.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = E.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = F.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                ' The single-lot branches add this filter. @LOTE still holds the parameter here
                ' because no FETCH has run yet.
                glbSQL = glbSQL & "              AND P.LOTE = @LOTE" & vbNewLine
                glbSQL = glbSQL & "            ORDER BY P.LOTE, NRITEMPROPOSTA  " & vbNewLine
                glbSQL = glbSQL & "       END" & vbNewLine
                glbSQL = glbSQL & "       ELSE" & vbNewLine
                glbSQL = glbSQL & "       BEGIN" & vbNewLine
                glbSQL = glbSQL & "            DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "            SELECT P.CDFORNECEDOR, P.LOTE, P.NRITEMPROPOSTA AS NRITEM, I.CDMATERIAL, P.VLCOTACAOPROPOSTA, P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, I.qtdeItem AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, P.MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "            FROM PROPOSTA AS P, ITEMCONCESSAO AS I, PROPONENTE AS E, FORNECEDOR AS F " & vbNewLine
                glbSQL = glbSQL & "            WHERE P.DTANOPROCESSO = I.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = I.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.LOTE = I.LOTE         " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRITEMPROPOSTA = I.NRITEM         " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = E.DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = E.NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = E.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDFORNECEDOR = F.CDFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "              AND P.DTANOPROCESSO = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.NRPROCESSO = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "              AND P.LOTE = @LOTE" & vbNewLine
                glbSQL = glbSQL & "            ORDER BY P.LOTE, NRITEMPROPOSTA  " & vbNewLine
                glbSQL = glbSQL & "       END" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                ' Each fetched proposal row becomes one MAPACOMPARATIVO row, and the loop ends
                ' when @@FETCH_STATUS turns nonzero.
                glbSQL = glbSQL & " OPEN Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "  INTO @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @VLCOTACAOPROPOSTA, @QTDEITEMPROPOSTA, @QTDEITEMOBJETO, @CDPORTEEMPRESA, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' This piece and the one at 190 end without a line break. The SQL stays valid only
                ' because of the trailing and leading spaces around the joins, so those spaces
                ' must be kept when editing. The column name QTDEITEMOBEJTO is written exactly as
                ' the table has it.
                glbSQL = glbSQL & "     INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, " & "    NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL,  "
                glbSQL = glbSQL & "    QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, " & "    NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR )" & vbNewLine
                glbSQL = glbSQL & "     VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR, " & "    @LOTE, @NRITEM, @CDMATERIAL,  @QTDEITEMOBJETO, @QTDEITEMPROPOSTA, @VLCOTACAOPROPOSTA, 0, "
                ' New rows start as not disqualified (0), with classification 9999, not winning
                ' (0), not tied (0) and a global price of 0. Later steps in the procedure only
                ' change the disqualification flag, the quoted price and the global price.
                glbSQL = glbSQL & "     9999, 0, @CDPORTEEMPRESA,  0, 0, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR) " & vbNewLine
                glbSQL = glbSQL & "  " & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "      FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "      INTO @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @VLCOTACAOPROPOSTA, @QTDEITEMPROPOSTA, @QTDEITEMOBJETO, @CDPORTEEMPRESA, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN PRINCIPAL" & vbNewLine
                glbSQL = glbSQL & " CLOSE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "         " & vbNewLine
                glbSQL = glbSQL & " --ATUALIZA CDTIPOMODALIDADE" & vbNewLine
                ' The modality stored on the process overwrites the @CDTIPOMODALIDADE value just
                ' inserted, but only on this user's rows for this process. Rows inserted after
                ' this point take the parameter value.
                glbSQL = glbSQL & " UPDATE MAPACOMPARATIVO SET CDTIPOMODALIDADE = (SELECT CDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "                                             FROM PROCESSOLICITATORIO" & vbNewLine
                glbSQL = glbSQL & "                                             WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                               AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                               AND CDTIPOPROCESSO = @CDTIPOPROCESSO)" & vbNewLine
                glbSQL = glbSQL & " WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "   AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & " --ATUALIZA OS ITENS DESCLASSIFICADOS OU FORNECEDORES DESCLASSIFICADOS" & vbNewLine
                ' Every disqualification of the process and modality is read. The LEFT JOIN keeps
                ' a disqualification that has no item rows, and in that case @LOTE and @NRITEM are
                ' fetched as NULL.
                glbSQL = glbSQL & " DECLARE Cursor_Desclassificacao CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & " SELECT D.CDTIPODESCLASSIFICACAO, D.CDFORNECEDOR, I.LOTE, I.NRITEM" & vbNewLine
                glbSQL = glbSQL & " FROM DESCLASSIFICACAO AS D " & vbNewLine
                glbSQL = glbSQL & " LEFT JOIN ITEMDESCLASSIFICACAO AS I" & vbNewLine
                glbSQL = glbSQL & " ON D.DTANOPROCESSO = I.DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "      AND D.NRPROCESSO = I.NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "      AND D.CDTIPOPROCESSO = I.CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "      AND D.CDTIPOMODALIDADE = I.CDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "      AND D.CDFORNECEDOR = I.CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " WHERE D.DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND D.NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND D.CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND D.CDTIPOMODALIDADE = @CDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "   " & vbNewLine
                glbSQL = glbSQL & " OPEN Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & "  INTO @CDTIPODESCLASSIFICACAO,@CDFORNECEDOR, @LOTE, @NRITEM" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN --Cursor_Desclassificacao" & vbNewLine
                ' Type 1 covers the whole supplier: all of that supplier's rows for the process
                ' are flagged with the type code and have their quoted price set to 0.
                glbSQL = glbSQL & "     IF @CDTIPODESCLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                glbSQL = glbSQL & "             --ATUALIZA OS FORNECEDORES QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA HABILITAÇÃO" & vbNewLine
                ' These updates filter by process and supplier but not by CDUSUARIO, so they reach
                ' matching rows of any user in MAPACOMPARATIVO.
                glbSQL = glbSQL & "             UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO, VLCOTACAOPROPOSTA = 0" & vbNewLine
                glbSQL = glbSQL & "             WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "     ELSE" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                glbSQL = glbSQL & "             --ATUALIZA OS FORNECEDORES/LOTE/ITEM QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA PROPOSTA" & vbNewLine
                ' Any other type flags only the fetched lot and item. When the LEFT JOIN produced
                ' NULLs, "LOTE = NULL" is never true and the update changes no row.
                glbSQL = glbSQL & "             UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO, VLCOTACAOPROPOSTA = 0" & vbNewLine
                glbSQL = glbSQL & "             WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "               AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "               AND LOTE = @LOTE" & vbNewLine
                glbSQL = glbSQL & "               AND NRITEM = @NRITEM" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                ' This fetch overwrites @CDFORNECEDOR, @LOTE and @NRITEM again. That is why the
                ' later lot filters rely on @PARAMETROLOTE.
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & "  INTO  @CDTIPODESCLASSIFICACAO,@CDFORNECEDOR, @LOTE, @NRITEM" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " CLOSE Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & " --ATUALIZA VLPRECOGLOBAL" & vbNewLine
                ' The name Cursor_Proposta can be declared again only because the first cursor was
                ' deallocated just above. It now lists each supplier with a proposal in the
                ' process once, because of the GROUP BY.
                glbSQL = glbSQL & " DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & " SELECT CDFORNECEDOR FROM PROPOSTA" & vbNewLine
                glbSQL = glbSQL & " WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   -- Pega somente fornecedores que não tem itens desclassificados" & vbNewLine
                ' A supplier with even one row flagged as disqualified in this user's map is left
                ' out here. Its rows therefore keep the VLPRECOGLOBAL of 0 they were inserted
                ' with.
                glbSQL = glbSQL & "   AND CDFORNECEDOR NOT IN" & vbNewLine
                glbSQL = glbSQL & "          (SELECT CDFORNECEDOR FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "          WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "          AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "          AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "          AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "          AND ITEMDESCLASSIFICADO <> 0)" & vbNewLine
                glbSQL = glbSQL & " GROUP BY CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " OPEN Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "  INTO @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' Each line is rounded to cents before summing. For example, 10 × 1.255 = 12.55
                ' and 3 × 2.333 = 6.999, which rounds to 7.00, so the total is 19.55. The sum
                ' covers every lot present in the map, which is only the requested lot when one
                ' was given.
                glbSQL = glbSQL & "     SET @VLPRECOGLOBAL = (SELECT  SUM(round(QTDEITEMPROPOSTA * VLCOTACAOPROPOSTA,2))" & vbNewLine
                glbSQL = glbSQL & "         FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "         WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "           AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND ITEMDESCLASSIFICADO = 0" & vbNewLine
                glbSQL = glbSQL & "           AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "           AND ITEMDESCLASSIFICADO = 0" & vbNewLine
                glbSQL = glbSQL & "         GROUP BY CDFORNECEDOR)" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                ' A supplier whose proposals fall outside the mapped rows, for example in another
                ' lot, gets a NULL sum. ISNULL turns it into 0, and the update below then matches
                ' no row anyway.
                glbSQL = glbSQL & "     SET @VLPRECOGLOBAL = ISNULL(@VLPRECOGLOBAL, 0)" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                ' The same total is written on every row of the supplier, so any row can be read
                ' to compare suppliers by global price.
                glbSQL = glbSQL & "     UPDATE MAPACOMPARATIVO SET VLPRECOGLOBAL = @VLPRECOGLOBAL" & vbNewLine
                glbSQL = glbSQL & "     WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "     AND DTANOPROCESSO =  @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND CDTIPOPROCESSO =  @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND NRPROCESSO =  @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & "  FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "      FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "      INTO @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN PRINCIPAL" & vbNewLine
                glbSQL = glbSQL & " CLOSE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " --FIM PRECOGLOBAL" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & "--VERIFICA FORNECEDOR QUE NÃO FEZ PROPOSTA PARA TODOS OS ITENS" & vbNewLine
                ' This pass must run before the zero-price rows are inserted below. At this point
                ' a supplier's row count equals the number of items it actually quoted, and after
                ' the inserts every supplier would show the full count.
                glbSQL = glbSQL & "DECLARE Cursor_Proposta CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & " SELECT CDFORNECEDOR FROM PROPOSTA" & vbNewLine
                glbSQL = glbSQL & " WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "   AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & " GROUP BY CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " OPEN Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & " FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " INTO @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & "     IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                ' Cursor_ITEM is declared inside the loop and deallocated at the end of each pass,
                ' because declaring a name that already exists would fail on the second supplier.
                glbSQL = glbSQL & "          DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "          SELECT COUNT(LOTE) AS QUANTIDADEITEM FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "          WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "            AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                ' HAVING without GROUP BY makes the whole filtered set a single group, so the
                ' query returns either one row or none. For example, with 5 items in the process
                ' and 4 rows for the supplier, 4 <> 5 returns a row and the fetch succeeds. The
                ' item count covers the whole process, whatever @PARAMETROLOTE holds.
                glbSQL = glbSQL & "         HAVING COUNT(LOTE) <> (SELECT COUNT(LOTE) FROM ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "                                WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                  AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                  AND CDTIPOPROCESSO = @CDTIPOPROCESSO)" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "     ELSE" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                glbSQL = glbSQL & "          DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "          SELECT COUNT(LOTE) AS QUANTIDADEITEM FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "          WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "            AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "            AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                ' This is the same count against ITEMCONCESSAO, for processes that have a
                ' concession id.
                glbSQL = glbSQL & "         HAVING COUNT(LOTE) <> (SELECT COUNT(LOTE) FROM ITEMCONCESSAO" & vbNewLine
                glbSQL = glbSQL & "                                WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                  AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                  AND CDTIPOPROCESSO = @CDTIPOPROCESSO)" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "     " & vbNewLine
                glbSQL = glbSQL & "     OPEN Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "     FROM Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     INTO @QUANTIDADEITEM" & vbNewLine
                glbSQL = glbSQL & "     " & vbNewLine
                ' A successful fetch means the counts differ. A fetch with no row, meaning the
                ' counts are equal, leaves the supplier's global price as computed.
                glbSQL = glbSQL & "     IF @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                glbSQL = glbSQL & "         --FORNECEDORES QUE NÃO COTARAM TODOS OS ITENS, NÃO PODEM SER VENCEDOR POR MENOR PREÇO GLOBAL" & vbNewLine
                ' Every row of that supplier gets 0, including the rows of items it did quote.
                glbSQL = glbSQL & "         UPDATE MAPACOMPARATIVO SET VLPRECOGLOBAL = 0" & vbNewLine
                glbSQL = glbSQL & "         WHERE CDUSUARIO = @CDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "         AND DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "         AND CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "         AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "         AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "  CLOSE Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "  DEALLOCATE Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "   FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "   INTO @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN" & vbNewLine
                glbSQL = glbSQL & " CLOSE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " " & vbNewLine
                glbSQL = glbSQL & " --INSERE OS ITENS NÃO COTADOS" & vbNewLine
                ' @LOTE has been overwritten by fetches at this point, so the requested lot comes
                ' from the copy made at the start. The four branches mirror the ones at the top,
                ' each declaring the same cursor name.
                glbSQL = glbSQL & " IF @PARAMETROLOTE = (-1)" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "      IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "           DECLARE Cursor_ITEMOBJETO CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "           SELECT LOTE, NRITEM, CDMATERIAL, QTITEMOBJETO AS QTDEITEMOBJETO FROM ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "           WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "      ELSE" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "           DECLARE Cursor_ITEMOBJETO CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "           SELECT LOTE, NRITEM, CDMATERIAL, qtdeItem AS QTDEITEMOBJETO FROM ITEMCONCESSAO" & vbNewLine
                glbSQL = glbSQL & "           WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "           AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                glbSQL = glbSQL & "ELSE" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "      IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "           DECLARE Cursor_ITEMOBJETO CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "           SELECT LOTE, NRITEM, CDMATERIAL, QTITEMOBJETO AS QTDEITEMOBJETO FROM ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "           WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "             AND LOTE = @PARAMETROLOTE" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "      ELSE" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "           DECLARE Cursor_ITEMOBJETO CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "           SELECT LOTE, NRITEM, CDMATERIAL, qtdeItem AS QTDEITEMOBJETO FROM ITEMCONCESSAO" & vbNewLine
                glbSQL = glbSQL & "           WHERE DTANOPROCESSO = @DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "             AND LOTE = @PARAMETROLOTE" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                ' The outer loop runs over every item in scope, and the inner loop runs over every
                ' supplier with a proposal in the process, checking each supplier and item pair.
                glbSQL = glbSQL & " OPEN Cursor_ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "  FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "  INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "  WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "  BEGIN     " & vbNewLine
                ' DISTINCT returns each proposing supplier once, with its names. The cursor reuses
                ' the name Cursor_ITEM, which is free because the earlier pass deallocated it, and
                ' it is declared and deallocated on every item.
                glbSQL = glbSQL & " DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "  SELECT DISTINCT PROPOSTA.CDFORNECEDOR, FORNECEDOR.NMFANTASIA, FORNECEDOR.NMFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "  FROM PROPOSTA, FORNECEDOR             " & vbNewLine
                glbSQL = glbSQL & "  WHERE  PROPOSTA.CDFORNECEDOR = FORNECEDOR.CDFORNECEDOR             " & vbNewLine
                glbSQL = glbSQL & "    AND DTANOPROCESSO = @DTANOPROCESSO              " & vbNewLine
                glbSQL = glbSQL & "    AND NRPROCESSO = @NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "    " & vbNewLine
                glbSQL = glbSQL & "     OPEN Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "     FROM Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                ' The cursor only tests whether this user's map already has a row for the
                ' supplier, lot and item. Like Cursor_ITEM, it is declared and deallocated on each
                ' pass so the name can be declared again.
                glbSQL = glbSQL & "         DECLARE Cursor_MAPA CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "         SELECT CDUSUARIO FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "         WHERE CDUSUARIO = @CDUSUARIO         " & vbNewLine
                glbSQL = glbSQL & "           AND DTANOPROCESSO = @DTANOPROCESSO         " & vbNewLine
                glbSQL = glbSQL & "           AND NRPROCESSO = @NRPROCESSO         " & vbNewLine
                glbSQL = glbSQL & "           AND CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "           AND CDFORNECEDOR = @CDFORNECEDOR         " & vbNewLine
                glbSQL = glbSQL & "           AND LOTE = @LOTE         " & vbNewLine
                glbSQL = glbSQL & "           AND NRITEM = @NRITEM" & vbNewLine
                glbSQL = glbSQL & "         OPEN Cursor_MAPA" & vbNewLine
                glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "         FROM Cursor_MAPA" & vbNewLine
                ' Fetching into @CDUSUARIO leaves its value unchanged, because the cursor filters
                ' on CDUSUARIO = @CDUSUARIO.
                glbSQL = glbSQL & "         INTO @CDUSUARIO" & vbNewLine
                ' A nonzero status means no existing row, which is a pair the supplier did not
                ' quote.
                glbSQL = glbSQL & "         IF @@FETCH_STATUS <> 0" & vbNewLine
                glbSQL = glbSQL & "             BEGIN" & vbNewLine
                ' The added row has the item quantity but a quoted quantity of 0, a price of 0,
                ' classification 9999, size code 0, a global price of 0 and blank brand and term.
                ' It is added after the global price steps, so it takes no part in them.
                glbSQL = glbSQL & "                 INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO,     NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR )VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR,     @LOTE, @NRITEM, @CDMATERIAL,  @QTDEITEMOBJETO, 0, 0, 0,      9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR)" & vbNewLine
                glbSQL = glbSQL & "             END" & vbNewLine
                glbSQL = glbSQL & "         CLOSE Cursor_MAPA" & vbNewLine
                glbSQL = glbSQL & "         DEALLOCATE Cursor_MAPA" & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "     FROM Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "     CLOSE Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     DEALLOCATE Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "   FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "    FROM Cursor_ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "    INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "  END --FECHA BEGIN" & vbNewLine
                glbSQL = glbSQL & "  CLOSE Cursor_ITEMOBJETO" & vbNewLine
                glbSQL = glbSQL & "  DEALLOCATE Cursor_ITEMOBJETO" & vbNewLine
                ' This block runs only when the caller asks for it. It adds rows for suppliers on
                ' the attendance list of this process and modality who sent no proposal at all.
                glbSQL = glbSQL & " IF @IMPRIMEFORNECEDORSEMPROPOSTA = 1 " & vbNewLine
                glbSQL = glbSQL & " BEGIN " & vbNewLine
                glbSQL = glbSQL & "     -- INSERE OS FORNECEDORES QUE NÃO TEM PROPOSTA      " & vbNewLine
                ' These cursors are declared LOCAL but not FORWARD_ONLY like the others.
                glbSQL = glbSQL & "     DECLARE Cursor_SEMPROPOSTA CURSOR LOCAL FOR " & vbNewLine
                glbSQL = glbSQL & "     SELECT FORNECEDOR.cdFornecedor, FORNECEDOR.nmFantasia, FORNECEDOR.nmFornecedor FROM LISTAPRESENCA " & vbNewLine
                glbSQL = glbSQL & "     INNER JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = LISTAPRESENCA.cdFornecedor " & vbNewLine
                glbSQL = glbSQL & "     WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "       AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "       AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "       AND cdTipoModalidade = @CDTIPOMODALIDADE " & vbNewLine
                glbSQL = glbSQL & "       AND NOT FORNECEDOR.cdFornecedor IN( " & vbNewLine
                glbSQL = glbSQL & "         SELECT DISTINCT cdFornecedor FROM PROPOSTA " & vbNewLine
                glbSQL = glbSQL & "         WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "           AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "           AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "       ) " & vbNewLine
                ' Cursor_ITENS is declared once, outside the supplier loop, in one of the same
                ' four lot and item-table branches.
                glbSQL = glbSQL & "  IF @PARAMETROLOTE = (-1)" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "           IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "           BEGIN" & vbNewLine
                glbSQL = glbSQL & "                DECLARE Cursor_ITENS CURSOR LOCAL FOR " & vbNewLine
                glbSQL = glbSQL & "                SELECT Lote, nrItem, CDMATERIAL, QTITEMOBJETO as QTDEITEMOBJETO FROM ITEMOBJETO " & vbNewLine
                glbSQL = glbSQL & "                WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                  AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                  AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "           END" & vbNewLine
                glbSQL = glbSQL & "           ELSE" & vbNewLine
                glbSQL = glbSQL & "           BEGIN" & vbNewLine
                glbSQL = glbSQL & "                DECLARE Cursor_ITENS CURSOR LOCAL FOR " & vbNewLine
                glbSQL = glbSQL & "                SELECT Lote, nrItem, CDMATERIAL, qtdeItem as QTDEITEMOBJETO FROM ITEMCONCESSAO " & vbNewLine
                glbSQL = glbSQL & "                WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                  AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                  AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "           END" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "  ELSE" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                glbSQL = glbSQL & "           IF @PROCESSOCONCESSAO = 0" & vbNewLine
                glbSQL = glbSQL & "           BEGIN" & vbNewLine
                glbSQL = glbSQL & "                DECLARE Cursor_ITENS CURSOR LOCAL FOR " & vbNewLine
                glbSQL = glbSQL & "                SELECT Lote, nrItem, CDMATERIAL, QTITEMOBJETO as QTDEITEMOBJETO FROM ITEMOBJETO " & vbNewLine
                glbSQL = glbSQL & "                WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND LOTE = @PARAMETROLOTE" & vbNewLine
                glbSQL = glbSQL & "           END" & vbNewLine
                glbSQL = glbSQL & "           ELSE" & vbNewLine
                glbSQL = glbSQL & "           BEGIN" & vbNewLine
                glbSQL = glbSQL & "                DECLARE Cursor_ITENS CURSOR LOCAL FOR " & vbNewLine
                glbSQL = glbSQL & "                SELECT Lote, nrItem, CDMATERIAL, qtdeItem as QTDEITEMOBJETO FROM ITEMCONCESSAO " & vbNewLine
                glbSQL = glbSQL & "                WHERE nrProcesso = @NRPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND dtAnoProcesso = @DTANOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND cdTipoProcesso = @CDTIPOPROCESSO " & vbNewLine
                glbSQL = glbSQL & "                AND LOTE = @PARAMETROLOTE" & vbNewLine
                glbSQL = glbSQL & "           END" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "  " & vbNewLine
                glbSQL = glbSQL & "     OPEN Cursor_SEMPROPOSTA " & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "       FROM Cursor_SEMPROPOSTA " & vbNewLine
                glbSQL = glbSQL & "       INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "       WHILE @@FETCH_STATUS = 0 " & vbNewLine
                glbSQL = glbSQL & "       BEGIN " & vbNewLine
                ' The cursor is opened for each supplier and closed after its item loop, without
                ' being deallocated. Reopening it therefore runs its query again and starts the
                ' items from the first row.
                glbSQL = glbSQL & "         OPEN Cursor_ITENS " & vbNewLine
                glbSQL = glbSQL & "         FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "         FROM Cursor_ITENS " & vbNewLine
                glbSQL = glbSQL & "         INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO  " & vbNewLine
                glbSQL = glbSQL & "         WHILE @@FETCH_STATUS = 0 " & vbNewLine
                glbSQL = glbSQL & "         BEGIN " & vbNewLine
                ' The check includes the modality, the material and the item quantity. A row is
                ' skipped only when all of these match an existing row for the user, process,
                ' supplier, lot and item.
                glbSQL = glbSQL & "             IF NOT EXISTS(select * from MAPACOMPARATIVO where CDUSUARIO = @CDUSUARIO AND DTANOPROCESSO = @DTANOPROCESSO AND CDTIPOPROCESSO = @CDTIPOPROCESSO AND CDTIPOMODALIDADE = @CDTIPOMODALIDADE AND NRPROCESSO = @NRPROCESSO AND CDFORNECEDOR = @CDFORNECEDOR AND LOTE = @LOTE AND NRITEM = @NRITEM AND CDMATERIAL = @CDMATERIAL AND QTDEITEMOBEJTO = @QTDEITEMOBJETO) " & vbNewLine
                glbSQL = glbSQL & "             BEGIN " & vbNewLine
                ' These are the same zero-price placeholder values as the earlier insert of
                ' unquoted items.
                glbSQL = glbSQL & "             INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO,     NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR )VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO, 0, 0, 0,      9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR)  " & vbNewLine
                glbSQL = glbSQL & "             END " & vbNewLine
                glbSQL = glbSQL & "             FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "             FROM Cursor_ITENS " & vbNewLine
                glbSQL = glbSQL & "             INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO  " & vbNewLine
                glbSQL = glbSQL & "         END " & vbNewLine
                glbSQL = glbSQL & "         CLOSE Cursor_ITENS " & vbNewLine
                glbSQL = glbSQL & "         FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "           FROM Cursor_SEMPROPOSTA " & vbNewLine
                glbSQL = glbSQL & "           INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "       END " & vbNewLine
                glbSQL = glbSQL & "       CLOSE Cursor_SEMPROPOSTA " & vbNewLine
                glbSQL = glbSQL & "       DEALLOCATE Cursor_SEMPROPOSTA " & vbNewLine
                ' Cursor_ITENS is deallocated only after the supplier loop ends. It was declared
                ' even when no supplier without a proposal was found, so this runs in that case
                ' too.
                glbSQL = glbSQL & "       DEALLOCATE Cursor_ITENS " & vbNewLine
                glbSQL = glbSQL & " END " & vbNewLine
                ' The whole CREATE PROCEDURE text is executed through supCreateRecordset. If it
                ' returns False, the function exits with its result still False.
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
            End If


            ' This point is reached both when the version already matched and when the procedure
            ' was created.
            funCria_SP_MAPA_OUTROS = True

        Catch ex As Exception
            ' Any exception, from the version query, the DROP or the CREATE, is shown to the user
            ' as a translated error message, and the function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

#End Region

End Module
