' Lookup helpers for stock movements, requisitions, orders and balances. Each query function
' builds its SQL in the shared glbSQL, opens it through supCreateRecordset against glbDatabase and
' reads the first row. It returns an empty string, zero or Nothing when the open fails or no row
' matches. Errors are shown through supSMsgBox instead of being raised, so callers only ever see
' the default result. funAtualizanrLancamento is the one function that writes: it locks
' ProximoMovimento, reads the counter and then runs an UPDATE or INSERT. funProcuraqtdOperacao and
' funProcuraReqForAlm do no querying of their own; they pick a grid column by operation code.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Module modPROCURA

   ''' <summary>
   ''' Returns the nrPedido of an ItemPedido row for the given requisition and warehouse, or "" when
   ''' none matches. The requisition is wrapped in double quotes with each embedded quote doubled,
   ''' so A"B is sent as "A""B".
   ''' </summary>
   Public Function funProcuraPedidoRequisicao( _
                   ByVal parcdAlmoxarifado As Short, _
                   ByVal parnrRequisicao As String _
                          ) As String

      Dim rst As DAORecordset

      Try

         ' The default is set first, so it is the result when the open fails or an exception is
         ' caught.
         funProcuraPedidoRequisicao = ""

         glbSQL = "SELECT nrPedido FROM ItemPedido WHERE nrRequisicao = " & _
               Chr(34) & Replace(parnrRequisicao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
         glbSQL = glbSQL & " AND cdAlmoxarifado = " & _
             parcdAlmoxarifado

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
               glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) _
               Then Exit Function

         ' There is no ORDER BY, so when several items match, the database decides which row comes
         ' first.
         If Not rst.EOF Then
            funProcuraPedidoRequisicao = rst!nrPedido.Value
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Returns the earliest dtMovimento recorded for a material in a warehouse.
   ''' </summary>
   Public Function funProcuraPrimeiroMovimento(
            ByVal pcdAlmoxarifado As Short,
            ByVal pcdMaterial As Integer
         ) As Date

      Dim rst As DAORecordset

      ' Set before the Try, so a failed open returns the Date default (midnight, 01/01/0001).
      funProcuraPrimeiroMovimento = Nothing

      Try

         ' Min() is an aggregate, so a successful open yields a single row and EOF is not expected
         ' here.
         glbSQL = "SELECT Min(dtMovimento) AS DataMovimento FROM Movimento"
         glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
         glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial

         If Not supCreateRecordset(glbSQL, 0, glbDatabase,
               glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then
            Exit Function
         End If

         If Not rst.EOF Then
            funProcuraPrimeiroMovimento = rst!DataMovimento.Value
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try
   End Function

   ''' <summary>
   ''' Returns the project description, not its code: the cdProjeto found on the requisition is
   ''' passed to funProcuraDsProjeto.
   ''' </summary>
   Public Function funProcuraProjeto(ByVal parcdAlmoxarifado As Short, ByVal parnrRequisicao As String) As String

      Dim rst As DAORecordset

      Try

         funProcuraProjeto = ""

         glbSQL = "SELECT cdProjeto FROM Requisicao WHERE cdAlmoxarifado = " & parcdAlmoxarifado
         glbSQL = glbSQL & " AND nrRequisicao = " & Chr(34) & Replace(parnrRequisicao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
         ' Excludes requisitions whose project code is zero or negative, so these yield "".
         glbSQL = glbSQL & " AND cdProjeto > 0 "

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then
            funProcuraProjeto = funProcuraDsProjeto(rst!cdProjeto.Value)
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Reserves a block of parQtdeMateriaisMovimentados movement numbers and returns the first one.
   ''' For example, with the counter at 100 and a quantity of 3, it returns 100 and leaves 103
   ''' stored for the next caller.
   ''' </summary>
   Public Function funAtualizanrLancamento(parQtdeMateriaisMovimentados As Integer) As Integer

      Dim rst As DAORecordset


      ' Uses On Error GoTo rather than Try, so any runtime error jumps to TrataErro with the
      ' result still 0.
      On Error GoTo TrataErro

      funAtualizanrLancamento = 0

      ' The table is locked before the counter is read, so the read and the following write act on
      ' the same value. When the lock fails, the mouse pointer is reset and 0 is returned.
      If Not funBloqueiaQualquerBanco(Nothing, "ProximoMovimento") Then
         VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Function
      End If

      glbSQL = "select max(nrMovimento) as Proxima from ProximoMovimento"

      If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then
         Exit Function
      End If

      ' max() over an empty table gives Null. That case seeds the table with 1 instead of
      ' incrementing.
      If Not IsNull(rst!Proxima) Then

         glbSQL = "UPDATE ProximoMovimento SET "
         glbSQL = glbSQL & "nrMovimento = nrMovimento + " & parQtdeMateriaisMovimentados

         ' The value read before the increment is returned, so the caller owns Proxima through
         ' Proxima + quantity - 1.
         funAtualizanrLancamento = Val(rst!Proxima.Value)
      Else
         glbSQL = "INSERT INTO ProximoMovimento ("
         glbSQL = glbSQL & "nrMovimento) "
         glbSQL = glbSQL & "VALUES ("
         glbSQL = glbSQL & 1
         glbSQL = glbSQL & ")"

         ' The seeding path returns the same 0 that every failure path returns.
         funAtualizanrLancamento = 0
      End If

      ' The read recordset is closed before glbSQL is executed as a command.
      rst.Close()

      ' tpExecutaSULib runs the UPDATE or INSERT without returning a recordset. If that fails, the
      ' result is reset to 0 even after a number was read.
      If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, tpExecutaSULib, glbPlataforma) Then
         funAtualizanrLancamento = 0
      End If

      Exit Function

TrataErro:

      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      Exit Function

      Resume

   End Function

   ''' <summary>
   ''' Returns qtdeComprada from the first Movimento row with this document number and a nonzero
   ''' purchased quantity, as a String. There is no warehouse or material filter.
   ''' </summary>
   Public Function funProcuraqtdeComprada(ByVal parNrDocumento As String) As String

      Dim rst As DAORecordset

      Try

         funProcuraqtdeComprada = ""

         glbSQL = "SELECT qtdeComprada FROM Movimento WHERE nrDocumento = " & Chr(34) & Replace(parNrDocumento, Chr(34), Chr(34) & Chr(34)) & Chr(34)
         glbSQL = glbSQL & " AND qtdeComprada <> 0"


         ' On success the recordset is left open here; only the function result is taken from it.
         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then
            funProcuraqtdeComprada = rst!qtdeComprada.Value
         End If

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Same lookup as funProcuraqtdeComprada, but for the nonzero qtdeFornecida of the document.
   ''' </summary>
   Public Function funProcuraqtdeFornecida(ByVal parNrDocumento As String) As String

      Dim rst As DAORecordset

      Try

         funProcuraqtdeFornecida = ""

         glbSQL = "SELECT qtdeFornecida FROM Movimento WHERE nrDocumento = " & Chr(34) & Replace(parNrDocumento, Chr(34), Chr(34) & Chr(34)) & Chr(34)
         glbSQL = glbSQL & " AND qtdeFornecida <> 0"


         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then

            funProcuraqtdeFornecida = rst!qtdeFornecida.Value

         End If

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Returns qtdeRequisitada from the earliest movement with operation 1 or 2 for this warehouse,
   ''' material and document.
   ''' </summary>
   Public Function funProcuraQtdePedidaRequisicao(
                   ByVal pcdAlmoxarifado As Short, _
                   ByVal pcdMaterial As Integer, _
                   ByVal pnrRequisicao As String) _
            As Decimal

      Dim rst As DAORecordset

      funProcuraQtdePedidaRequisicao = 0

      Try

         glbSQL = "SELECT * FROM Movimento WHERE cdAlmoxarifado = " _
                        & pcdAlmoxarifado
         glbSQL = glbSQL & " AND (cdOperacao = 1 or cdOperacao = 2)"

         glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial
         ' This query quotes with single quotes and doubles apostrophes, unlike the double-quote
         ' style used elsewhere in this module.
         glbSQL = glbSQL & " AND nrDocumento = '" & Replace(pnrRequisicao, "'", "''") & "'"
         ' The ordering makes the first row the oldest movement, with ties broken by entry number
         ' and then by operation code.
         glbSQL = glbSQL & " ORDER BY dtMovimento, nrLancamento, cdOperacao"

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then
            funProcuraQtdePedidaRequisicao = rst!qtdeRequisitada.Value
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Returns the running balance (sldQuantidade) stored on the newest movement of a material at or
   ''' before a cut-off date, or 0 when none exists.
   ''' </summary>
   Public Function funProcuraQtdeSaldoData( _
                ByVal pcdAlmoxarifado As Short, _
                ByVal pcdMaterial As Integer, _
                ByVal pdtMovimento As String, _
                       pnrLancamento As Integer) As Decimal

      Dim rst As DAORecordset

      funProcuraQtdeSaldoData = 0

      Try

         glbSQL = "SELECT TOP 1 sldQuantidade as SaldoQuantidade FROM Movimento WHERE cdAlmoxarifado = " _
                                    & pcdAlmoxarifado
         glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial

         ' If pdtMovimento is not a valid date, no date or entry filter is added, and the newest
         ' balance overall is returned.
         If VB6Methods.IsDate6(pdtMovimento) Then
            ' The date is rewritten in month/day/year order between # delimiters, which is the
            ' form the query expects for date literals.
            glbSQL = glbSQL & " AND dtMovimento <= #" & VB6Methods.Format6(pdtMovimento, "mm/dd/yyyy") & "#"

            ' The entry-number limit applies to every date up to the cut-off, not only the cut-off
            ' day. With 03/15 and entry 50, a row dated 03/10 with entry 60 is still excluded.
            If pnrLancamento > 0 Then
               glbSQL = glbSQL & " AND nrLancamento < " & CStr(pnrLancamento)
            End If
         End If

         ' Sorting newest first with TOP 1 keeps only the latest qualifying movement.
         glbSQL = glbSQL & " ORDER BY dtMovimento DESC, nrLancamento DESC "


         If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
               glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then _
               Exit Function

         If Not rst.EOF Then
            funProcuraQtdeSaldoData = rst!SaldoQuantidade.Value
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Reads the stored balance of a material at one physical location in a warehouse, returning 0
   ''' when no balance row exists.
   ''' </summary>
   Public Function funProcuraQtdeSaldoLocalFisico(
             ByVal pcdAlmoxarifado As Short,
             ByVal pcdMaterial As Integer,
             ByVal pcdLocalFisicoReduzido As Integer
         ) As Decimal

      Dim rst As DAORecordset

      funProcuraQtdeSaldoLocalFisico = 0

      Try

         glbSQL = "SELECT sldQuantidade FROM SaldoLocalFisico WHERE cdAlmoxarifado = " & pcdAlmoxarifado
         glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial
         glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & pcdLocalFisicoReduzido

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then funProcuraQtdeSaldoLocalFisico = rst!sldQuantidade.Value

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Returns, as a String, the quantity bought in the most recent movement with operation 7, 12 or
   ''' 13 from this supplier for this material.
   ''' </summary>
   Public Function funProcuraQtdeUltimaCompra(ByVal parcdFornecedor As Integer, ByVal parcdMaterial As Integer) As String

      Dim rst As DAORecordset

      Try

         funProcuraQtdeUltimaCompra = ""

         glbSQL = "SELECT TOP 1 dtMovimento, qtdeComprada FROM Movimento WHERE cdMaterial = " & parcdMaterial
         glbSQL = glbSQL & " AND cdOperacao IN (7, 12, 13) AND cdFornecedor = " & parcdFornecedor
         ' Only the date is sorted, so movements from the same supplier on the same date give no
         ' defined winner.
         glbSQL = glbSQL & " ORDER BY dtMovimento DESC"

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then funProcuraQtdeUltimaCompra = rst!qtdeComprada.Value

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Picks the grid column holding the quantity that matters for the operation code and formats it
   ''' with the quantity display mask.
   ''' </summary>
   Public Function funProcuraqtdOperacao(ByVal parcdOperacao As Short,
                                         ByVal partrgMovimento As ISUGrid) As String

      Try
         Select Case parcdOperacao
            Case 0
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(13), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 1
               ' For operations 1 and 2, column 14 is used when its Val is nonzero; otherwise
               ' column 15 is used. A column 14 text of "0" therefore falls through to column 15.
               If Val(partrgMovimento.ColumnText(14)) Then
                  funProcuraqtdOperacao =
                     VB6Methods.Format6(partrgMovimento.ColumnText(14), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
               Else
                  funProcuraqtdOperacao =
                     VB6Methods.Format6(partrgMovimento.ColumnText(15), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
               End If
            Case 2
               If Val(partrgMovimento.ColumnText(14)) Then
                  funProcuraqtdOperacao =
                     VB6Methods.Format6(partrgMovimento.ColumnText(14), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
               Else
                  funProcuraqtdOperacao =
                     VB6Methods.Format6(partrgMovimento.ColumnText(15), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
               End If
            Case 3
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(16), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 4
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(16), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 5
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(18), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 6
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(18), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 7
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(17), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 8
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(17), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
            Case 9
               ' Codes outside 0 to 9 match no Case, and the String result is left as Nothing.
               funProcuraqtdOperacao =
                  VB6Methods.Format6(partrgMovimento.ColumnText(16), glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto))
         End Select
      Catch ex As Exception
         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   ''' <summary>
   ''' Builds a short label for the counterpart of a movement: (R) for a location, (F) for a
   ''' supplier trade name, (A) for a warehouse. Each name is cut to 22 characters.
   ''' </summary>
   Public Function funProcuraReqForAlm(ByVal parcdOperacao As Short,
                                       ByVal partrgMovimento As ISUGrid) As String

      Try
         Select Case parcdOperacao
            Case 0
               funProcuraReqForAlm = ""
            Case 1
               ' Operations 1 to 3 read the location code from column 5 and look it up for the
               ' year in glbdtAnoCorrente.
               funProcuraReqForAlm = "(R) " & Left(funProcuraDsLocal(Val(partrgMovimento.ColumnText(5)), glbdtAnoCorrente), 22)
            Case 2
               funProcuraReqForAlm = "(R) " & Left(funProcuraDsLocal(Val(partrgMovimento.ColumnText(5)), glbdtAnoCorrente), 22)
            Case 3
               funProcuraReqForAlm = "(R) " & Left(funProcuraDsLocal(Val(partrgMovimento.ColumnText(5)), glbdtAnoCorrente), 22)
            Case 4
               funProcuraReqForAlm = "(F) " & Left(funProcuranmFantasia(Val(partrgMovimento.ColumnText(6))), 22)
            Case 5
               ' Operation 5 reads the warehouse code from column 7, while operation 6 reads it
               ' from column 8.
               funProcuraReqForAlm = "(A) " & Left(funProcuraDsAlmoxarifado(Val(partrgMovimento.ColumnText(7))), 22)
            Case 6
               funProcuraReqForAlm = "(A) " & Left(funProcuraDsAlmoxarifado(Val(partrgMovimento.ColumnText(8))), 22)
            Case 7
               funProcuraReqForAlm = "(F) " & Left(funProcuranmFantasia(Val(partrgMovimento.ColumnText(6))), 22)
            Case 8
               ' Operations 0, 8 and 9 have no counterpart and give "". Codes outside 0 to 9 leave
               ' the result as Nothing.
               funProcuraReqForAlm = ""
            Case 9
               funProcuraReqForAlm = ""
         End Select
      Catch ex As Exception
         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   ''' <summary>
   ''' Reports whether a requisition exists, optionally within a warehouse. Assigning True to the
   ''' Short result stores -1, so callers get -1 for found and 0 otherwise.
   ''' </summary>
   Public Function funProcuraRequisicao(
                   ByVal parcdAlmoxarifado As String,
                   ByVal parnrRequisicao As String) As Short

      Dim rst As DAORecordset

      funProcuraRequisicao = 0

      Try

         glbSQL = "SELECT * FROM Requisicao WHERE nrRequisicao = " &
             Chr(34) & supDuplicaAspas(parnrRequisicao) & Chr(34)

         ' An empty warehouse argument searches every warehouse. Otherwise the text is turned into
         ' a number with Val before it is appended.
         If parcdAlmoxarifado <> "" Then
            glbSQL = glbSQL & " AND cdAlmoxarifado = " & Val(parcdAlmoxarifado)
         End If

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         ' Any row at all counts as found; the row contents are not read.
         If rst.RecordCount > 0 Then
            funProcuraRequisicao = True
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Reverse of funProcuraPedidoRequisicao: it reads the order header and returns the requisition
   ''' linked to the order in that warehouse.
   ''' </summary>
   Public Function funProcuraRequisicaoPedido(ByVal parcdAlmoxarifado As Short, ByVal parnrPedido As String) As String

      Dim rst As DAORecordset

      Try

         funProcuraRequisicaoPedido = ""

         glbSQL = "SELECT nrRequisicao FROM Pedido WHERE nrPedido = " & Chr(34) & Replace(parnrPedido, Chr(34), Chr(34) & Chr(34)) & Chr(34)
         glbSQL = glbSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

         If Not rst.EOF Then
            funProcuraRequisicaoPedido = rst!nrRequisicao.Value
         End If

         rst.Close()

      Catch ex As Exception

         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      End Try

   End Function

   ''' <summary>
   ''' Returns the total balance of one lot with one expiry date for a material in a warehouse,
   ''' summed from MaterialVencimento.
   ''' </summary>
   Public Function funProcuraSaldoVencimento(
            ByVal pcdAlmoxarifado As Short,
            ByVal pcdMaterial As Integer,
            ByVal pLote As String,
            ByVal pdtValidade As String
         ) As Decimal

      Dim rst As DAORecordset

      On Error GoTo TrataErro

      funProcuraSaldoVencimento = 0

      glbSQL = "SELECT nrLote, dtValidade, Sum(sldQuantidade) AS Total "
      glbSQL = glbSQL & " FROM MaterialVencimento WHERE cdMaterial = " & pcdMaterial
      glbSQL = glbSQL & " AND cdAlmoxarifado = " & pcdAlmoxarifado
      glbSQL = glbSQL & " AND nrLote = '" & Replace(pLote, "'", "''") & "' "
      ' The expiry text is formatted in month/day/year order between # delimiters for the date
      ' comparison.
      glbSQL = glbSQL & " AND dtValidade = #" & VB6Methods.Format6(pdtValidade, "mm/dd/yyyy") & "#"
      ' All four grouping keys are fixed by the WHERE clause, so the query yields at most one
      ' total row.
      glbSQL = glbSQL & " GROUP BY cdAlmoxarifado, cdMaterial, nrLote, dtValidade ORDER BY dtValidade, nrLote"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSMSSULib, glbPlataforma, rst) Then Exit Function

      If Not rst.EOF Then
         funProcuraSaldoVencimento = rst!Total.Value
      End If

      rst.Close()

      Exit Function

TrataErro:

      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

      Exit Function

      Resume

   End Function

End Module
