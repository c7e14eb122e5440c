' Splits long descriptive text into fixed-width pieces and writes each piece as its own row in
' NotaAImprimir, which holds the laid-out fields of a note to be printed. Both functions read the
' field layout from the current row of snpConfiguracaoFormulario and the document keys from the
' current row of snpMovimento, so the caller must position both first. Each chunk gets the next
' line number, starting at NRLINHACAMPOGERADOR. Module state such as locDtPedido,
' locContadorPaginas, glbSequenciaNota, locDsConstante and locContador is shared with the rest of
' the module. Each function returns False if an insert or query fails, and True otherwise.
Imports VBLibrary
Imports SULibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' Writes the history text as consecutive lines of one form field. Form 7 takes its text from
    ''' locdsHistOPTransf and every other form takes it from locdsHistorico. Each loop pass builds
    ''' one INSERT for the next wTamanhoCampo characters, then runs it through supCreateRecordset.
    ''' parNrLinhasItens caps how many rows are written.
    ''' </summary>
    Private Function MontaComplHistorico(ByVal paridFormulario As Short, ByVal parNrOrdemPagto As Integer, ByVal parEmissaoReemissaoOP As Boolean, ByVal parNrLinhasItens As Short) As Boolean

        Dim wNrLinha, wLinhaAtual As Short
        Dim wTamanhoCampo As Short

        MontaComplHistorico = False

        ' wNrLinha is the printed line of the current chunk. wLinhaAtual is the character position
        ' where the next chunk starts in the text, not a line number.
        wNrLinha = snpConfiguracaoFormulario.Fields("NRLINHACAMPOGERADOR").Value
        wLinhaAtual = 1
        ' locContador is module-level, so it is reset here on every call before counting this
        ' call's lines.
        locContador = 0

        wTamanhoCampo = snpConfiguracaoFormulario.Fields("nrTamanhoCampo").Value

        ' Resets the shared constant to a single space so that no earlier field's text remains in
        ' it.
        locDsConstante = " "

        ' The loop runs only when the text source for this form has content.
        If (paridFormulario <> 7 And locdsHistorico <> "") Or (paridFormulario = 7 And locdsHistOPTransf <> "") Then
            Do

                glbSQL = "INSERT INTO NotaAImprimir ("

                glbSQL = glbSQL & "idFormularioGerador, "

                glbSQL = glbSQL & "cdUnidadeGestora, "

                glbSQL = glbSQL & "dtAnoEmissao, "

                glbSQL = glbSQL & "nrEmpenho, "

                glbSQL = glbSQL & "nrSequenciaSubempenho, "

                glbSQL = glbSQL & "nrViaCampoGerador, "

                glbSQL = glbSQL & "NRLINHACAMPOGERADOR, "

                glbSQL = glbSQL & "nrPaginaCampoGerador, "

                glbSQL = glbSQL & "NRcolunaCAMPOGERADOR, "

                glbSQL = glbSQL & "CDCAMPOGERADOR, "

                glbSQL = glbSQL & "nrSequencia, "

                glbSQL = glbSQL & "idCampoGerador, "

                glbSQL = glbSQL & "NRTAMANHOCAMPO, "

                glbSQL = glbSQL & "nrDecimaisCampo, "

                glbSQL = glbSQL & "idMascaraCampo, "

                glbSQL = glbSQL & "idNegrito, "

                glbSQL = glbSQL & "ALINHAMENTO, "

                glbSQL = glbSQL & "dtPedido, "

                glbSQL = glbSQL & "vlCampo, "

                glbSQL = glbSQL & "dsConstante, "

                glbSQL = glbSQL & "dtCampo, "

                glbSQL = glbSQL & "idSistemaOrigem)"

                glbSQL = glbSQL & "VALUES ("

                glbSQL = glbSQL & paridFormulario

                glbSQL = glbSQL & ", " & snpMovimento.Fields("cdUnidadeGestora").Value

                ' For form 4, the key columns hold year 0, the formatted nrNotaReservaSaldo in the
                ' nrEmpenho column, and sub-sequence 0, in place of the commitment key.
                If Val(paridFormulario) = 4 Then ' nota de reserva de saldo

                    glbSQL = glbSQL & ", 0"

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(VB6Methods.Format6(snpMovimento.Fields("nrNotaReservaSaldo").Value, "000000", 0, 0)) & """"

                    glbSQL = glbSQL & ", 0" 'nao utilizado

                Else

                    ' Form 7 always takes this branch, and form 3 takes it only on emission or
                    ' re-emission. The payment order number goes into the nrEmpenho column.
                    If (Val(paridFormulario) = 3 And parEmissaoReemissaoOP) Or Val(paridFormulario) = 7 Then ' Ordem de Pagamento 

                        glbSQL = glbSQL & ", 0"

                        glbSQL = glbSQL & ", """ & supDuplicaAspas(parNrOrdemPagto) & """"

                        glbSQL = glbSQL & ", 0" 'nao utilizado

                    Else

                        ' Any other case uses the real commitment key from the movement row.
                        glbSQL = glbSQL & ", " & snpMovimento.Fields("dtAnoEmissao").Value

                        glbSQL = glbSQL & ", """ & supDuplicaAspas(snpMovimento.Fields("nrEmpenho").Value) & """"

                        glbSQL = glbSQL & ", " & snpMovimento.Fields("nrSequenciaSubEmpenho").Value

                    End If

                End If

                ' The & operator joins the two values as text rather than adding them. For
                ' example, sequence 3 and copy 2 give 32.
                glbSQL = glbSQL & ", " & glbSequenciaNota & snpConfiguracaoFormulario.Fields("nrViaCampoGerador").Value

                glbSQL = glbSQL & ", " & wNrLinha

                glbSQL = glbSQL & ", " & locContadorPaginas

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("NRcolunaCAMPOGERADOR").Value

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("cdCampoGerador").Value

                glbSQL = glbSQL & ", " & glbSequenciaNota

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idCampoGerador").Value

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("nrTamanhoCampo").Value

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("nrDecimaisCampo").Value

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idMascaraCampo").Value

                glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idNegrito").Value

                glbSQL = glbSQL & ", '" & Replace("" & snpConfiguracaoFormulario.Fields("Alinhamento").Value, "'", "''") & "'"

                ' The date is written as a #mm/dd/yyyy hh:mm:ss# literal, with month first
                ' whatever the locale.
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"

                glbSQL = glbSQL & ", 0"

                If paridFormulario <> 7 Then
                    ' Mid returns at most wTamanhoCampo characters starting at wLinhaAtual. With a
                    ' size of 60, the chunks are characters 1-60, then 61-120, and so on.
                    glbSQL = glbSQL + ", """ + supDuplicaAspas(Mid(locdsHistorico, wLinhaAtual, wTamanhoCampo)) + """"
                Else
                    glbSQL = glbSQL + ", """ + supDuplicaAspas(Mid(locdsHistOPTransf, wLinhaAtual, wTamanhoCampo)) + """"
                End If

                glbSQL = glbSQL + ",  " + "Null "

                ' A source system of 0 is stored as 1. Any other value passes through unchanged.
                glbSQL = glbSQL + ", " & If(glfSistemaOrigem = 0, 1, glfSistemaOrigem)

                glbSQL = glbSQL & ")"

                ' These counters advance before the limit check and the insert, so the checks
                ' below already refer to the following chunk.
                wNrLinha = wNrLinha + 1
                locContador = locContador + 1

                wLinhaAtual = wLinhaAtual + wTamanhoCampo

                ' The check sits between building the statement and running it. With
                ' parNrLinhasItens = 2, passes 1 and 2 insert, and pass 3 exits before inserting,
                ' so at most two rows are written.
                If locContador > parNrLinhasItens Then
                    Exit Do
                End If

                If paridFormulario <> 7 Then
                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpInclusao, glbPlataforma) Then
                        GoTo FuncaoVoltaComErro
                    End If

                    ' Mid returns "" once wLinhaAtual passes the end of the text. For 130
                    ' characters at size 60, rows are written for 1-60, 61-120 and 121-130, and
                    ' the loop then stops at position 181.
                    If Mid(locdsHistorico, wLinhaAtual, wTamanhoCampo) = "" Then
                        Exit Do
                    End If
                    'Caso contrário é OPT
                Else
                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpInclusao, glbPlataforma) Then
                        GoTo FuncaoVoltaComErro
                    End If

                    If Mid(locdsHistOPTransf, wLinhaAtual, wTamanhoCampo) = "" Then
                        Exit Do
                    End If
                End If

            Loop

        Else

            ' When there is no history text, this branch only appends to glbSQL and runs nothing,
            ' so no row is inserted and the function still returns True.
            glbSQL = glbSQL + ", " & 0

            glbSQL = glbSQL + ", """ + supDuplicaAspas(locDsConstante) + """"

            glbSQL = glbSQL + ",  " + "Null "

            glbSQL = glbSQL + ", " & If(glfSistemaOrigem = 0, 1, glfSistemaOrigem)

            glbSQL = glbSQL & ")"

        End If

        ' This line is reached only when every insert succeeded. Each GoTo jumps past it, which
        ' leaves the result False.
        MontaComplHistorico = True

FuncaoVoltaComErro:

    End Function

    ''' <summary>
    ''' Writes the description of the commitment's item number 1 as consecutive lines of one form
    ''' field, one row per wTamanhoCampo characters. Returns False if the item query or any insert
    ''' fails.
    ''' </summary>
    Private Function MontaItens(ByVal paridFormulario As Short, ByVal parNrLinhasItens As Short) As Boolean

        Dim wNrLinha, wLinhaAtual As Short
        Dim snpItem As DAORecordset
        Dim wContador As Integer
        Dim wTamanhoCampo As Short

        MontaItens = False

        wNrLinha = snpConfiguracaoFormulario.Fields("NRLINHACAMPOGERADOR").Value
        wLinhaAtual = 1

        wTamanhoCampo = snpConfiguracaoFormulario.Fields("nrTamanhoCampo").Value

        wContador = 0

        ' Matches the movement's unit, year, commitment id, sub-sequence and number. The number is
        ' quoted with its single quotes doubled, and only rows with idItem = 1 are read.
        If Not supCreateRecordset("Select * From ItensEmpenho Where cdUnidadeGestora = " & snpMovimento.Fields("cdUnidadeGestora").Value & " AND dtAnoEmissao = " & snpMovimento.Fields("dtAnoEmissao").Value & " And idEmpenho = " & snpMovimento.Fields("idEmpenho").Value & " And idItem = 1 And nrSequenciaSubempenho = " & snpMovimento.Fields("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & Replace("" & snpMovimento.Fields("nrEmpenho").Value, "'", "''") & "'", 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, snpItem) Then
            GoTo FuncaoVoltaComErro
        End If

        Do While Not snpItem.EOF
            ' An item whose description is exactly one space is skipped and writes no rows.
            If snpItem.Fields("dsItem").Value <> " " Then
                Do
                    ' The chunk is kept in the module-level locDsConstante and then written as
                    ' dsConstante.
                    locDsConstante = Mid(snpItem.Fields("dsItem").Value, wLinhaAtual, wTamanhoCampo)

                    glbSQL = "INSERT INTO NotaAImprimir ("

                    glbSQL = glbSQL & "idFormularioGerador, "

                    glbSQL = glbSQL & "cdUnidadeGestora, "

                    glbSQL = glbSQL & "dtAnoEmissao, "

                    glbSQL = glbSQL & "nrEmpenho, "

                    glbSQL = glbSQL & "nrSequenciaSubempenho, "

                    glbSQL = glbSQL & "nrViaCampoGerador, "

                    glbSQL = glbSQL & "NRLINHACAMPOGERADOR, "

                    glbSQL = glbSQL & "nrPaginaCampoGerador, "

                    glbSQL = glbSQL & "NRcolunaCAMPOGERADOR, "

                    glbSQL = glbSQL & "CDCAMPOGERADOR, "

                    glbSQL = glbSQL & "nrSequencia, "

                    glbSQL = glbSQL & "idCampoGerador, "

                    glbSQL = glbSQL & "NRTAMANHOCAMPO, "

                    glbSQL = glbSQL & "nrDecimaisCampo, "

                    glbSQL = glbSQL & "idMascaraCampo, "

                    glbSQL = glbSQL & "idNegrito, "

                    glbSQL = glbSQL & "ALINHAMENTO, "

                    glbSQL = glbSQL & "dtPedido, "

                    glbSQL = glbSQL & "dsConstante, "

                    glbSQL = glbSQL & "vlCampo, "

                    glbSQL = glbSQL & "dtCampo, "

                    glbSQL = glbSQL & "idSistemaOrigem"

                    glbSQL = glbSQL & ") VALUES ("

                    glbSQL = glbSQL & paridFormulario

                    glbSQL = glbSQL & ", " & snpMovimento.Fields("cdUnidadeGestora").Value

                    glbSQL = glbSQL & ", " & snpMovimento.Fields("dtAnoEmissao").Value

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpMovimento.Fields("nrEmpenho").Value) & """"

                    glbSQL = glbSQL & ", " & snpMovimento.Fields("nrSequenciaSubEmpenho").Value

                    glbSQL = glbSQL & ", " & glbSequenciaNota & snpConfiguracaoFormulario.Fields("nrViaCampoGerador").Value

                    glbSQL = glbSQL & ", " & wNrLinha

                    ' Item lines are always recorded on page 1 and do not use locContadorPaginas.
                    glbSQL = glbSQL & ", " & "1"

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("NRcolunaCAMPOGERADOR").Value

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("cdCampoGerador").Value

                    glbSQL = glbSQL & ", " & glbSequenciaNota

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idCampoGerador").Value

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("nrTamanhoCampo").Value

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("nrDecimaisCampo").Value

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idMascaraCampo").Value

                    glbSQL = glbSQL & ", " & snpConfiguracaoFormulario.Fields("idNegrito").Value

                    glbSQL = glbSQL & ", '" & Replace("" & snpConfiguracaoFormulario.Fields("Alinhamento").Value, "'", "''") & "'"

                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"

                    ' This column list puts dsConstante before vlCampo, so these values follow
                    ' that order, unlike the history insert.
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas(locDsConstante) & """"

                    glbSQL = glbSQL & ", " & 0 'vlCampo

                    glbSQL = glbSQL & ",  " & "Null "

                    glbSQL = glbSQL & ", " & If(glfSistemaOrigem = 0, 1, glfSistemaOrigem)

                    glbSQL = glbSQL & ")"

                    wNrLinha = wNrLinha + 1

                    wContador = wContador + 1

                    wLinhaAtual = wLinhaAtual + wTamanhoCampo

                    ' wContador is not reset between items and is checked before the insert, so
                    ' inserts stop for good once the count reaches parNrLinhasItens. A limit of 3
                    ' writes at most two rows.
                    If wContador >= parNrLinhasItens Then
                        Exit Do
                    End If

                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpInclusao, glbPlataforma) Then
                        GoTo FuncaoVoltaComErro
                    End If

                    ' An empty Mid result means the description has no characters left, so the
                    ' loop moves on to the next item.
                    If Mid(snpItem.Fields("dsItem").Value, wLinhaAtual, wTamanhoCampo) = "" Then
                        Exit Do
                    End If

                Loop
            End If

            snpItem.MoveNext()

        Loop

        ' The item recordset is closed only on the success path, after every row has been read.
        snpItem.Close()

        MontaItens = True

FuncaoVoltaComErro:

    End Function

End Module
