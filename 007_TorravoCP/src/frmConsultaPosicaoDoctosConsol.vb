' Shows, for one commitment number and optional sub-sequence in one management unit, its recorded
' value totals and the documents filed against it in a grid, with running document and committed
' totals. Field Leave handlers check the management unit, commitment number, sub-sequence and
' month as the user moves through them, and lookup buttons share results through global variables
' such as glbItemSelect, glbSQL and glbNomeDatabase. Most field edits and lookups enable the
' Consulta button. Consulta checks the required fields, writes a log entry and only then calls
' CarregaMovimentacao, which fills the value labels, builds one UNION query over six document
' tables, loads the grid and sums the totals. The Consulta button is disabled again after each
' load, and the grid connection is closed when the form unloads.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Public Class frmConsultaPosicaoDoctosConsol
    ''' <summary>
    ''' Running sum of ValorDocumento over the loaded document rows. CarregaMovimentacao and
    ''' LimpaForm reset it to zero.
    ''' </summary>
    Dim locTotalDocumento As Decimal
    ''' <summary>
    ''' Running sum of ValorComprometido over the same rows, shown in pnlTotalComprometido.
    ''' </summary>
    Dim locTotalComprometido As Decimal

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Runs two stages. It first reads the commitment's value totals from ValoresEmpenho, then
    ''' builds a document query, binds it to the grid and reads it again to sum the totals. The
    ''' second stage runs only if the first recordset opens.
    ''' </summary>
    Private Sub CarregaMovimentacao()
        Dim rsValorEmpenho As DAORecordset
        Dim rsDocumentos As DAORecordset

        ' Totals and captions are cleared first, so a failed or empty query leaves blanks rather
        ' than figures from the previous consultation.
        locTotalDocumento = 0
        locTotalComprometido = 0
        pnlTotalDocumento.Caption = ""
        pnlTotalComprometido.Caption = ""
        pnlTotalComprometido.Width = 2195

        ' Year, number, sub-sequence and management unit together select one ValoresEmpenho row.
        ' The number is string-quoted with single quotes doubled. The other values go through Val,
        ' so empty text becomes 0.
        glbSQL = "Select VlEmpenhado, VlAnulado, VlLiquidado, VlPago, VlComprovado "
        glbSQL = glbSQL & "From" & " ValoresEmpenho "
        glbSQL = glbSQL & "Where" & " dtAnoEmissao = " & Val(mskAnoEmpenho.Text) & " And nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' And nrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
        ' The branch is taken when supCreateRecordset reports success: True negated compares equal
        ' to 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsValorEmpenho)) = 0 Then
            If rsValorEmpenho.EOF = False Then
                ' Each value is formatted with thousands grouping and two decimals. When no row
                ' matches, the labels keep their earlier captions.
                lblVlEmpenhado.Caption = VB6Methods.Format6(rsValorEmpenho("vlEmpenhado").Value, "#,###,###,##0.00", 0, 0)
                lblVlAnulado.Caption = VB6Methods.Format6(rsValorEmpenho("vlAnulado").Value, "#,###,###,##0.00", 0, 0)
                lblVlLiquidado.Caption = VB6Methods.Format6(rsValorEmpenho("vlLiquidado").Value, "#,###,###,##0.00", 0, 0)
                lblVlPago.Caption = VB6Methods.Format6(rsValorEmpenho("vlPago").Value, "#,###,###,##0.00", 0, 0)
                lblVlComprovado.Caption = VB6Methods.Format6(rsValorEmpenho("vlComprovado").Value, "#,###,###,##0.00", 0, 0)
                ' The amount still to be proven is paid minus proven. For example, 1,000.00 paid
                ' and 400.00 proven shows 600.00.
                lblVlAComprovar.Caption = VB6Methods.Format6(rsValorEmpenho("vlPago").Value - rsValorEmpenho("vlComprovado").Value, "#,###,###,##0.00", 0, 0)
            End If
            ' The recordset is closed before the document query reuses glbSQL.
            rsValorEmpenho.Close()
            ' glbUFPrefeitura chooses the table family: RJ_ tables for "RJ" and SC_ tables for
            ' anything else. Both branches produce the same twelve columns in the same order,
            ' which the UNION needs.
            If glbUFPrefeitura = "RJ" Then
                glbSQL = "SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                ' Each document type gets a fixed TipoDocumento code from 1 to 6 and a display
                ' name. The ORDER BY uses the code to group the types within a month.
                glbSQL = glbSQL & " 1 as TipoDocumento, 'Nota Fiscal' AS NomeDocumento, "
                glbSQL = glbSQL & " nrNotaFiscal AS Documento, nrSerieNotaFiscal AS Documento1, "
                glbSQL = glbSQL & " nrSubserieNotaFiscal AS Documento2, "
                glbSQL = glbSQL & " dtEmissao AS Emissao, vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoNotaFiscal "
                ' Month 99 means all months, so the dtMesMovimento filter is left out and only the
                ' year filter remains. This same test is repeated for every UNION member.
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                ' Every member filters on idEmpenho = 1 in addition to the commitment key and the
                ' management unit.
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                ' UNION rather than UNION ALL, so identical rows from different members, or within
                ' one member, are merged into one row and counted once in the totals.
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 2 as TipoDocumento, 'Recibo' AS NomeDocumento, nrRecibo AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissao AS Emissao, "
                ' In the RJ receipt member the receipt value fills both the document and committed
                ' columns, so the two totals match for receipts. The same holds for the other RJ
                ' members except Nota Fiscal.
                glbSQL = glbSQL & " vlRecibo AS ValorDocumento, vlRecibo AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoRecibo "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 3 as TipoDocumento, 'Bilhete' AS NomeDocumento, nrBilhete AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissaoBilhete AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoBilhete "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                ' Payroll rows have no document number. Their reference month and year are cast to
                ' text to fill Documento and Documento1, and Emissao is a null date so the column
                ' types line up with the other members.
                glbSQL = glbSQL & " 4 as TipoDocumento, 'Folha Pagto' AS NomeDocumento, CSTR(dtMesReferenciaFolha) AS Documento, "
                glbSQL = glbSQL & " CSTR(dtAnoReferenciaFolha) AS Documento1, ' ' AS Documento2, CVDATE(NULL) AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoFolhaPagto "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 5 as TipoDocumento, 'Diárias' AS NomeDocumento, nrMatricula AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, CVDATE(NULL) AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoDiarias "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 6 as TipoDocumento, 'Diversos' AS NomeDocumento, nrDocumento AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissao AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
                glbSQL = glbSQL & " FROM RJ_DocumentoDiversos "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                ' ORDER BY applies to the whole UNION and refers to the aliases, so every member
                ' must keep those alias names.
                glbSQL = glbSQL & " ORDER BY dtMesMovimento, TipoDocumento, Emissao, Documento, Documento1, Documento2 "
            Else
                ' The SC family has the same shape as RJ, except that the committed amount comes
                ' from each table's own vlComprometido column.
                glbSQL = "SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 1 as TipoDocumento, 'Nota Fiscal' AS NomeDocumento, "
                glbSQL = glbSQL & " nrNotaFiscal AS Documento, nrSerieNotaFiscal AS Documento1, "
                glbSQL = glbSQL & " nrSubserieNotaFiscal AS Documento2, "
                glbSQL = glbSQL & " dtEmissao AS Emissao, vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoNotaFiscal "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 2 as TipoDocumento, 'Recibo' AS NomeDocumento, nrRecibo AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissao AS Emissao, "
                glbSQL = glbSQL & " vlRecibo AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoRecibo "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 3 as TipoDocumento, 'Bilhete' AS NomeDocumento, nrBilhete AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissaoBilhete AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoBilhete "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 4 as TipoDocumento, 'Folha Pagto' AS NomeDocumento, CSTR(dtMesReferenciaFolha) AS Documento, "
                glbSQL = glbSQL & " CSTR(dtAnoReferenciaFolha) AS Documento1, ' ' AS Documento2, CVDATE(NULL) AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoFolhaPagto "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 5 as TipoDocumento, 'Diárias' AS NomeDocumento, nrMatricula AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, CVDATE(NULL) AS Emissao, "
                ' In the SC branch, Diarias is the only member whose committed amount is taken
                ' from vlTotal.
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoDiarias "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " UNION SELECT dtMesMovimento, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
                glbSQL = glbSQL & " 6 as TipoDocumento, 'Diversos' AS NomeDocumento, nrDocumento AS Documento, "
                glbSQL = glbSQL & " ' ' AS Documento1, ' ' AS Documento2, dtEmissao AS Emissao, "
                glbSQL = glbSQL & " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
                glbSQL = glbSQL & " FROM SC_DocumentoDiversos "
                If Val(mskDtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                Else
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAnoEmpenho.Text)
                End If
                glbSQL = glbSQL & " AND NrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskSubempenho.Text) & " "
                glbSQL = glbSQL & " AND idEmpenho = 1 "
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " ORDER BY dtMesMovimento, TipoDocumento, Emissao, Documento, Documento1, Documento2 "
            End If
            ' The same SQL is used twice: first to fill trgMovimentacao through the TC ODBC
            ' connection, then as a recordset to total the rows. Totals are computed only if the
            ' grid refresh succeeds.
            If fugDataGridRefresh(glbSQL, 0, glbDataBaseTCODBC, trgMovimentacao, Nothing) Then
                ' Counts the documents read. This is a Short, so the count is limited to 32767
                ' rows.
                Dim IID_Registro As Short = 0
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsDocumentos)) = 0 Then
                    While Not rsDocumentos.EOF
                        ' Both totals accumulate in Decimal, row by row, in query order.
                        locTotalDocumento = locTotalDocumento + rsDocumentos("ValorDocumento").Value
                        locTotalComprometido = locTotalComprometido + rsDocumentos("ValorComprometido").Value

                        IID_Registro = IID_Registro + 1
                        rsDocumentos.MoveNext()
                    End While
                    rsDocumentos.Close()
                    ' Format6 adds grouping and two decimals, and a trailing space is appended to
                    ' the caption.
                    pnlTotalDocumento.Caption = VB6Methods.Format6(locTotalDocumento, "#,###,###,###,##0.00", 0, 0) & Space(1)
                    ' With ten or more rows the committed-total panel is narrowed. With nine or
                    ' fewer it keeps the width set at the start of the method.
                    If IID_Registro > 9 Then
                        pnlTotalComprometido.Width = 2065
                    End If
                    pnlTotalComprometido.Caption = VB6Methods.Format6(locTotalComprometido, "#,###,###,###,##0.00", 0, 0) & Space(1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the shared form setup helpers: help context IDs, button permissions, centring and label
    ''' transparency.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' The tag marks the form so that the first Paint runs the clearing step once.
        Me.Tag = "#LIMPAR#"

    End Sub
    ''' <summary>
    ''' The Tag check makes the clear-and-KeyPreview setup happen on the first paint only, because
    ''' the tag is emptied before supLimpaForm runs.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub
    ''' <summary>
    ''' Resets every input and result to its starting state. The Limpa button calls it.
    ''' </summary>
    Private Sub LimpaForm()
        ' The default year is the year of the global movement date.
        mskAnoEmpenho.Text = Year(VariaveisGlobais.glbDtMovimento)
        txtNrEmpenho.Text = ""
        mskSubempenho.Text = ""
        ' 99 is the "all months" value that CarregaMovimentacao uses to leave out the month
        ' filter.
        mskDtMes.Text = "99"
        lblDsMesExtenso.Caption = "99-Todos"
        locTotalDocumento = 0
        locTotalComprometido = 0
        pnlTotalDocumento.Caption = ""
        pnlTotalComprometido.Caption = ""
        pnlTotalComprometido.Width = 2085
        lblCredor.Caption = ""
        lblCategoria.Caption = ""
        lblVlEmpenhado.Caption = ""
        lblVlAnulado.Caption = ""
        lblVlLiquidado.Caption = ""
        lblVlPago.Caption = ""
        lblVlComprovado.Caption = ""
        lblVlAComprovar.Caption = ""
        ' The management unit defaults to the creation unit code and its description.
        mskcdUG.Text = glbCdUgCriacao
        lbldsUnidadeGestora.Caption = glbdsUGCriacao
        ' Consulta stays disabled until a field edit or lookup enables it again.
        sbbButtonBar.ButtonEnabled("Consulta") = False
        ' Setting Rows to 0 empties the grid from any earlier consultation.
        trgMovimentacao.Rows = 0

    End Sub

    ''' <summary>
    ''' Opens the UnidadeGestora lookup limited by glbWhere. A non-empty glbItemSelect means the
    ''' user picked a row.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' glbWhere is a shared filter that the lookup reads, so it must be set before
        ' funConsultaTabela runs.
        glbWhere = " cdUnidadeGestora < 9990"
        Call funConsultaTabela("UnidadeGestora", True)
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' The selected code is padded to four digits, for example 12 becomes "0012".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            ' glbItemSelect is reset so later lookups don't see this selection as their own.
            glbItemSelect = VB6VariantMethods.Null6
            ' The Tab keystroke moves focus on, which fires mskcdUG_Leave and runs its validation
            ' and description lookup.
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown
    End Sub

    ''' <summary>
    ''' Normalizes the unit code, publishes it in glbcdUGArgumento, and looks up its description.
    ''' Focus returns to the field when no description is found.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) Then
            ' Blank input falls back to the creation unit code before formatting.
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            ' Val then four-digit format, so "7" becomes "0007" and text that isn't a number
            ' becomes "0000".
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            glbcdUGArgumento = mskcdUG.Text
            lbldsUnidadeGestora.Caption = funBuscaUG(mskcdUG.Text, True, "")
            If lbldsUnidadeGestora.Caption = "" Then
                supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts months 1 to 12 or 99. The description label is updated only for values other than
    ''' 99.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
        If supValidaCampo(mskDtMes) Then
            If supCampoPreenchido(mskDtMes) Then
                ' Values above 12 other than 99 are rejected with a message, and focus goes back
                ' to the field.
                If Val(mskDtMes.Text) > 12 And Val(mskDtMes.Text) <> 99 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMes)
                Else
                    If Val(mskDtMes.Text) <> 99 Then
                        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text)))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the sub-sequences of the typed commitment in the chosen unit and copies the selected
    ''' one into mskSubempenho. It returns at once when no commitment number is filled in.
    ''' </summary>
    Private Sub mskSubEmpenho_ButtonClick() Handles mskSubempenho.ButtonClick
        If supCampoPreenchido(txtNrEmpenho) = False Then
            Exit Sub
        End If
        'TratamentoDatabaseMVTOODBC
        If glbPlataforma <> 1 Then
            ' The lookup reads its connection from globals. Platform 1 uses the named movement
            ' database file, and other platforms use the ODBC connect string.
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Subempenhos"
        glbNomeTabela = "SubEmpenho"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel space-separated lists, one
        ' entry per grid column in the same order. glbRetorno names the column copied into
        ' glbItemSelect.
        glbCampo = "@nrSequenciaSubempenho dtEmissaoSubempenho vlEmpenhado"
        glbNomeColunas = "[Subempenho] [Data Emissão] [Valor]"
        glbTamanhoColunas = "13 12 17"
        glbRetorno = "nrSequenciaSubempenho"
        glbSQL = "SELECT Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho, vlEmpenhado "
        ' Joins Subempenho to ValoresEmpenho on year, number and sub-sequence, so only
        ' sub-sequences that have value rows for the chosen unit are listed.
        glbSQL = glbSQL & "FROM Subempenho, ValoresEmpenho where Subempenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
        glbSQL = glbSQL & " AND Subempenho.nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
        glbSQL = glbSQL & "AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho AND Subempenho.NrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho "
        glbSQL = glbSQL & "AND ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
        glbSQL = glbSQL & "ORDER BY Subempenho.nrSequenciaSubempenho "
        Call sugConsultaTabela(glbSQL)

        ' A selection fills the field, clears the shared selection and tabs on so
        ' mskSubempenho_Leave checks it.
        If glbItemSelect <> "" Then
            mskSubempenho.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
        ' After the lookup, glbNomeDatabase is set to an MDB path under glbCaminhoDiretorio chosen
        ' by SISTEMA_ENTRADA. For other values it keeps the value set above.
        If SISTEMA_ENTRADA = "CPcetil" Then
            'TratamentoDatabaseMVTOMDB
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        Else
            If SISTEMA_ENTRADA = "STcetil" Then
                'TratamentoDatabaseMVTOMDB
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            Else
                If SISTEMA_ENTRADA = "ORcetil" Then
                    'TratamentoDatabaseMVTOMDB
                    glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty sub-sequence skips the check. A filled one must exist in Subempenho joined to
    ''' Empenho for the unit. Consulta is enabled only when the check passes or the field is empty.
    ''' </summary>
    Private Sub mskSubempenho_Leave() Handles mskSubempenho.Leave
        Dim rsEmpenho As DAORecordset
        If supValidaCampo(mskSubempenho) = False Then
            Exit Sub
        End If

        mskSubempenho.Text = mskSubempenho.Text
        If mskSubempenho.Text <> "" Then

            glbSQL = "Select Subempenho.DtAnoEmissao,Subempenho.NrEmpenho,idRecurso, dtEmissaoSubempenho "

            glbSQL = glbSQL & "From" & " Subempenho, Empenho "
            ' The commitment number is left-padded with zeros to six characters here as well, and
            ' the year used is that of glbDtMovimento rather than mskAnoEmpenho.
            glbSQL = glbSQL & "Where" & " Subempenho.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento) & " And Subempenho.nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "' And Subempenho.nrSequenciaSubempenho = " & mskSubempenho.Text & " And Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao And Subempenho.nrEmpenho = Empenho.nrEmpenho "
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
            ' If the recordset can't be opened the handler exits without enabling Consulta.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsEmpenho)) = 0 Then
                If rsEmpenho.EOF Then
                    supSMsgBox("M1702 - Subempenho não Cadastrado!", vbExclamation)
                    rsEmpenho.Close()
                    supVoltaCampo(mskSubempenho)
                    Exit Sub
                End If
                rsEmpenho.Close()
            Else
                Exit Sub
            End If
        End If
        ' Reached when the sub-sequence is empty or was found.
        sbbButtonBar.ButtonEnabled("Consulta") = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Requires year, commitment number and month. Each supCampoPreenchido call handles an empty
    ''' field, and the handler stops at the first one that fails.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        If supCampoPreenchido(mskAnoEmpenho) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(txtNrEmpenho) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskDtMes) = False Then
            Exit Sub
        End If

        ' glbFuncao and glbServico are the log fields. glbServico includes the sub-sequence only
        ' when it is greater than 0.
        glbFuncao = Me.Caption
        If Val(mskSubempenho.Text) > 0 Then
            ' For example, year 2 with number 000042 and month 99 gives "Consulta: Empenho
            ' 0002/000042  Mês 99".
            glbServico = "Consulta: Empenho " & VB6Methods.Format6(mskAnoEmpenho.Text, "0000", 0, 0) & "/" & txtNrEmpenho.Text & "  Subemp " & mskSubempenho.Text & "  Mês " & mskDtMes.Text
        Else
            glbServico = "Consulta: Empenho " & VB6Methods.Format6(mskAnoEmpenho.Text, "0000", 0, 0) & "/" & txtNrEmpenho.Text & "  Mês " & mskDtMes.Text
        End If
        ' The consultation runs only after the log entry is recorded successfully, with the
        ' hourglass cursor shown during the load.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Me.CarregaMovimentacao()
            ' Consulta is disabled after loading, so the same query isn't repeated until an input
            ' changes.
            sbbButtonBar.ButtonEnabled("Consulta") = False
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Focus moves to the result grid.
            supVoltaCampo(trgMovimentacao)
        End If


    End Sub

    ''' <summary>
    ''' Clears the form and returns focus to the first field, the management unit.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Me.LimpaForm()
        supVoltaCampo(mskcdUG)


    End Sub

    ''' <summary>
    ''' Steps the month down: any value above 12, including 99, goes to 12, and values stop at 1.
    ''' For example, 5 becomes 4 and 1 stays 1.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        Else
            If Val(mskDtMes.Text) > 1 Then
                mskDtMes.Text = Val(mskDtMes.Text) - 1
            End If
        End If
        ' The label is refreshed from funMesExtenso even when the month didn't change.
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text)))
    End Sub

    ''' <summary>
    ''' Steps the month up: 12 and above go to 99 ("all"), and lower values go up by one. An empty
    ''' field, read as 0, becomes 1.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskDtMes.Text) = 12 Or Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "99"
        Else
            If Val(mskDtMes.Text) < 12 Then
                mskDtMes.Text = Val(mskDtMes.Text) + 1
            End If
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text)))
    End Sub

    ''' <summary>
    ''' Enables Consulta and records a calendar position in globals taken from this field and the
    ''' form's position.
    ''' </summary>
    Private Sub txtNrEmpenho_ButtonClick() Handles txtNrEmpenho.ButtonClick
        sbbButtonBar.ButtonEnabled("Consulta") = True
        glbTopCalendario = Me.txtNrEmpenho.Top + Me.Top + 1260
        glbLeftCalendario = Me.txtNrEmpenho.Left + Me.txtNrEmpenho.Width + Me.Left + 270
        ' When the computed left exceeds the screen's Height, it is moved left by 2655.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' Sets the service caption on the shared commitment-parameter form.
        CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Empenho"
        ' A pending glbItemSelect value is copied into the field, then cleared, and a Tab moves
        ' focus on.
        If glbItemSelect <> "" Then
            txtNrEmpenho.Text = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Sub

    ''' <summary>
    ''' Any keystroke in the commitment number enables Consulta, so an edited number can be
    ''' consulted again.
    ''' </summary>
    Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtNrEmpenho.KeyPress
        sbbButtonBar.ButtonEnabled("Consulta") = True

    End Sub

    ''' <summary>
    ''' Pads the commitment number, confirms it exists for the year and unit, and fills the supplier
    ''' and category labels from its row.
    ''' </summary>
    Private Sub txtNrEmpenho_Leave() Handles txtNrEmpenho.Leave
        Dim rsEmpenho As DAORecordset
        Dim rsCategEmpenho As DAORecordset
        If supValidaCampo(txtNrEmpenho) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(txtNrEmpenho) = False Then Exit Sub
        ' Zero-pads to six characters, for example "42" becomes "000042". Input of six or more
        ' characters keeps its trimmed form.
        txtNrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text)

        glbSQL = "Select Empenho.nrEmpenho, Empenho.dtEmissaoEmpenho, cdFornecedor, cdDespesa, cdCatEmpenho "
        glbSQL = glbSQL & "From" & " Empenho "
        glbSQL = glbSQL & "Where" & " dtAnoEmissao = " & Val(mskAnoEmpenho.Text) & " And nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "' "
        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
        ' A missing commitment shows a message and returns focus to the field. The labels then
        ' keep their previous text.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsEmpenho)) = 0 Then
            If rsEmpenho.EOF Then
                supSMsgBox("M1703 - Empenho não Cadastrado!", vbExclamation)
                rsEmpenho.Close()
                supVoltaCampo(txtNrEmpenho)
                Exit Sub
            End If
            ' The supplier caption is the code, two spaces and the name returned by
            ' funBuscaFornecedor for this unit.
            lblCredor.Caption = Space(1) & rsEmpenho("cdFornecedor").Value & Space(2) & funBuscaFornecedor(rsEmpenho("cdFornecedor").Value, mskcdUG.Text, False)
            ' The category is read from the CP database rather than the movement database that
            ' holds Empenho.
            glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & rsEmpenho("cdCatEmpenho").Value
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsCategEmpenho)) = 0 Then
                If rsCategEmpenho.EOF = False Then
                    lblCategoria.Caption = Space(1) & rsEmpenho("cdCatEmpenho").Value & "-" & rsCategEmpenho("dsCatEmpenho").Value
                End If
                rsCategEmpenho.Close()
                rsEmpenho.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' On unload, sugDataGridFechaConexao is called for trgMovimentacao, the grid that
    ''' CarregaMovimentacao fills through fugDataGridRefresh.
    ''' </summary>
    Private Sub frmConsultaPosicaoDoctosConsol_Unload(ByRef value As Short) Handles MyBase.Unload
        sugDataGridFechaConexao(trgMovimentacao)

    End Sub
End Class
