' Shared helpers for forms and queries: filling and selecting combo box entries, building audit
' text by reflection, looking up single values by code in process, classification, material,
' category, CBO and appeal tables, building SQL text, and checking a PIS check digit. Most lookups
' write their query into the shared SULibrary.modSULIB.glbSQL before opening a recordset, so each
' call overwrites whatever SQL a caller left there. The two CBO lookups also read from the shared
' SULibrary.modSUSQL.glbSnapShot recordset. Errors are reported per method: a message box,
' supTrataErro, or an On Error handler that may retry the failing line.
Option Strict Off
Option Explicit On

Imports System.Text
Imports VBLibrary

Partial Public Module modLCLIB
    '---------------------------------------------------------------------------------------
    ' Procedure : sugRecordsetToString
    ' DateTime  : 11/11/2005 09:44
    '---------------------------------------------------------------------------------------
    Public Sub sugRecordsetToString(parDados As DAORecordset)
        ' Holds one text line at a time: first the field names, then each row's values.
        Dim mvarLinha As String
        Dim mvarCont As Short
        mvarLinha = ""

        'GERA O CABEÇALHO
        For mvarCont = 0 To CShort(parDados.Fields.Count) - 1 Step 1
            ' The first name gets no separator, so the header has 10 spaces between names and none
            ' at the start.
            If mvarLinha = "" Then
                mvarLinha = parDados.Fields(mvarCont).Name
            Else
                mvarLinha = mvarLinha & Space(10) & parDados.Fields(mvarCont).Name
            End If
        Next

        ' The header text is dropped here; each data row below starts again from an empty line.
        mvarLinha = ""
        ' Starts from the first record, so the recordset's position on entry does not matter and
        ' it is left at EOF afterwards.
        parDados.MoveFirst()

        Do While Not parDados.EOF

            For mvarCont = 0 To CShort(parDados.Fields.Count) - 1 Step 1
                If mvarLinha = "" Then
                    ' Each value is cut to the length of its field name, then padded with spaces
                    ' to that length, so each column is as wide as its header. For example, name
                    ' "cdMaterial" (10 characters) and value "42" give "42" plus 8 spaces.
                    mvarLinha = Mid(parDados.Fields(mvarCont).Value, 1, Len6(parDados.Fields(mvarCont).Name))
                    If Len6(parDados.Fields(mvarCont).Value) < Len6(parDados.Fields(mvarCont).Name) Then
                        mvarLinha = mvarLinha & Space(Len6(parDados.Fields(mvarCont).Name) - Len6(parDados.Fields(mvarCont).Value))
                    End If
                Else
                    mvarLinha = mvarLinha & Space(10) & Mid(parDados.Fields(mvarCont).Value, 1, Len6(parDados.Fields(mvarCont).Name))
                    If Len6(parDados.Fields(mvarCont).Value) < Len6(parDados.Fields(mvarCont).Name) Then
                        mvarLinha = mvarLinha & Space(Len6(parDados.Fields(mvarCont).Name) - Len6(parDados.Fields(mvarCont).Value))
                    End If
                End If
            Next
            ' The line is cleared before each record, so every row is built on its own.
            mvarLinha = ""

            parDados.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' With a positive code, selects the first item whose ItemData equals it and returns True (-1
    ''' as Short) if found, or 0 if not. With zero or a negative code, returns the ItemData of the
    ''' current selection.
    ''' </summary>
    Public Function funTrataOpcaoComboBox(parCombo As VB6ComboBox, parCodigo As Short) As Short

        Try
            If parCodigo > 0 Then
                funTrataOpcaoComboBox = 0
                For mvarInd As Short = 0 To parCombo.ListCount - 1
                    If parCombo.ItemData(mvarInd) = parCodigo Then
                        parCombo.ListIndex = mvarInd
                        ' Under Option Strict Off, True converts to -1 when stored in the Short
                        ' result.
                        funTrataOpcaoComboBox = True
                        Exit For
                    End If
                Next
            Else
                ' Needs an item to be selected; with ListIndex -1 the lookup fails and the error
                ' message is shown, and the result stays 0.
                funTrataOpcaoComboBox = parCombo.ItemData(parCombo.ListIndex)
            End If
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Shows or hides a combo and its label together.
    ''' </summary>
    Public Sub HabilitaCombo(pNomeCombo As VB6ComboBox, pDescricaoLabel As VB6Label, pHabilita As Boolean)
        CType(pNomeCombo, System.Windows.Forms.Control).Visible = pHabilita
        pDescricaoLabel.Visible = pHabilita
        If pHabilita = False Then
            ' Clears the selection when hiding, so a hidden combo never keeps an old choice.
            pNomeCombo.ListIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns True once both items are loaded; on an error it shows the message and returns False.
    ''' </summary>
    Public Function fugCarregaCombo_cboTP_ATUACAO(pCombo As VBLibrary.VB6ComboBox) As Boolean

        Try

            pCombo.Clear()
            pCombo.AddItem("Não Participante/Aderente", -1)
            ' NewIndex points to the item just added, so each text gets its own code: 0 for the
            ' first entry and 1 for the second.
            pCombo.ItemData(pCombo.NewIndex) = 0
            pCombo.AddItem("Participante", -1)
            pCombo.ItemData(pCombo.NewIndex) = 1

            fugCarregaCombo_cboTP_ATUACAO = True

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Builds "TypeName - Prop:Value; " for each public property that has AttributeCampoLog and a
    ''' non-null value. The attribute's UsaCampoGrava flag decides inclusion for a Grava log, and
    ''' UsaCampoExclui decides it for any other log type. For example, type Pessoa with a marked
    ''' Nome = "Ana" gives "Pessoa - Nome:Ana; ". On an error it returns an empty string.
    ''' </summary>
    Public Function MontaLog(pObjeto As Object, pTipoLog As enuTipoLog) As String
        Try

            Dim strTextoLog As String = pObjeto.GetType.Name & " - "
            For Each pi As Reflection.PropertyInfo In pObjeto.GetType.GetProperties
                If pi.GetCustomAttributes(GetType(Global.AS.Comum.AttributeCampoLog), True).Length > 0 Then
                    If Not pi.GetValue(pObjeto, Nothing) Is Nothing Then
                        If pTipoLog = enuTipoLog.Grava Then
                            ' Only the first AttributeCampoLog found on the property is consulted.
                            If CType(pi.GetCustomAttributes(GetType(Global.AS.Comum.AttributeCampoLog), True)(0), Global.AS.Comum.AttributeCampoLog).UsaCampoGrava Then
                                strTextoLog &= pi.Name & ":" & pi.GetValue(pObjeto, Nothing).ToString & "; "
                            End If
                        Else
                            If CType(pi.GetCustomAttributes(GetType(Global.AS.Comum.AttributeCampoLog), True)(0), Global.AS.Comum.AttributeCampoLog).UsaCampoExclui Then
                                strTextoLog &= pi.Name & ":" & pi.GetValue(pObjeto, Nothing).ToString & "; "
                            End If
                        End If
                    End If
                End If
            Next
            Return strTextoLog

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns Ordem from the newest first-place classification of the process dated on or before
    ''' pDtReferencia, with ties broken by the highest Ordem. A zero supplier code searches across
    ''' all suppliers.
    ''' </summary>
    Public Function BuscaOrdem(pIdProcesso As Integer, pCdFornecedor As Integer, pDtReferencia As Date) As Short

        Dim psSql As New StringBuilder(String.Empty)
        Try

            psSql.AppendLine("SELECT TOP 1 Ordem AS nrOrdem")
            psSql.AppendLine("  FROM CLASSIFICACAOPROPOSTA")
            psSql.AppendLine(String.Format(" WHERE FK_PROCESSO_LICITATORIO = {0}", pIdProcesso))
            ' Zero means "any supplier", so the supplier filter is only added for a nonzero code.
            If pCdFornecedor <> 0 Then
                psSql.AppendLine(String.Format("   AND cdFornecedor = {0}", pCdFornecedor))
            End If
            psSql.AppendLine("   AND nrClassificacao = 1")
            ' The date goes through fugAjustaCampoSQL so it is written in the database's date
            ' syntax.
            psSql.AppendLine(String.Format("   AND dtClassificacao <= {0}", Global.AS.Comum.modXLIB.fugAjustaCampoSQL(pDtReferencia, SULibrary.enuContainerDataType.Data, False)))
            psSql.AppendLine("ORDER BY DTCLASSIFICACAO DESC, ORDEM DESC")

            Return SULibrary.modSUSQL.supValorSQL(psSql.ToString, 0, SULibrary.modSUSQL.glbDataBaseODBC, "nrOrdem", 1)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

        ' Reached only after an error has been handled, so a failed query still yields order 1.
        Return 1
    End Function

    ''' <summary>
    ''' Retorna a ID do processo
    ''' </summary>
    ''' <param name="dtAnoProcesso">Ano do processo</param>
    ''' <param name="cdTipoProcesso">Código do tipo de processo</param>
    ''' <param name="nrProcesso">Número do processo</param>
    ''' <returns>Integer</returns>
    Public Function GetIDProcessoFromNumero(ByVal dtAnoProcesso As Integer, ByVal cdTipoProcesso As Integer, ByVal nrProcesso As Integer) As Integer

        ' Zero means "not informed" for each of the three keys, and each is rejected with its own
        ' message before any query runs.
        If dtAnoProcesso = 0 Then
            Throw New Exception("Ano do processo não informado")
        End If

        If cdTipoProcesso = 0 Then
            Throw New Exception("Tipo do processo não informado")
        End If

        If nrProcesso = 0 Then
            Throw New Exception("Número do processo não informado")
        End If

        Dim retorno As Integer
        Dim rset As DAORecordset

        ' The query runs outside the Try, so if it fails, the Finally below does not try to close
        ' rset.
        Call Global.AS.Comum.clsSQL.Consulta("select PKID from ProcessoLicitatorio" & _
               String.Format(" where dtAnoProcesso={0} and cdTipoProcesso={1} and nrProcesso={2}", _
                dtAnoProcesso, cdTipoProcesso, nrProcesso), _
                rset, 0)

        Try

            If rset.EOF Then
                ' Throwing inside the Try still lets the Finally close the recordset.
                Throw New Exception(String.Format("Processo não encontrado (Ano={0} Tipo={1} Número={2})", dtAnoProcesso, cdTipoProcesso, nrProcesso))
            End If

            retorno = rset("PKID").Value

        Finally
            rset.Close()
        End Try

        Return retorno


    End Function

    ''' <summary>
    ''' pSql is ByRef, so the caller's variable is shortened as well as returned; for example "a,
    ''' b," becomes "a, b". The string must not be empty, because Left rejects a negative length.
    ''' </summary>
    Public Function RemoveUltimoCaractere(ByRef pSql As String) As String
        pSql = Left(pSql, Len(pSql) - 1)
        Return pSql
    End Function

    Public Function ConverteMesExtenso(ByVal parMes As Short) As String
        ' Accepts only 1 through 12; for example, 3 returns "Março". Any other value returns an
        ' empty string.
        If parMes > 0 And parMes <= 12 Then
            Return New String() {"Janeiro", "Fevereiro", "Março", "Abril", "Maio", "Junho", "Julho", "Agosto", "Setembro", "Outubro", "Novembro", "Dezembro"}(parMes - 1)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns True when funNrserie accepts either of the two serial strings, and False otherwise.
    ''' </summary>
    Public Function fugLanleLio() As Boolean
        fugLanleLio = False
        If Global.AS.Comum.modControleVersao.funNrserie("03081004831") Or Global.AS.Comum.modControleVersao.funNrserie("03081031571") Then
            fugLanleLio = True
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Only builds the SQL and returns it without running it. The caller runs it to find pedidos of
    ''' type 1 (P) linked to the requisition of type 3 (R) given by process, year and number. If
    ''' building the SQL fails, it shows a message and returns Nothing.
    ''' </summary>
    Public Function funRetornaSqlExistePedidoEmpenhoRequisicao(ByVal parIDprocessoLicitatorio As Integer, ByVal parDtAnoExercicio As Short, ByVal parNumeroRequisicao As Integer) As StringBuilder

        Dim psSql As New StringBuilder

        Try
            psSql.Clear()
            'Busca da existência dos empenhos para a requisição de compra
            psSql.AppendLine("SELECT P.ANO as dtAnoEmpenho, P.NUMERO as nrEmpenho, IC_RPED.ID_INSCON_RESERVA as ID_INSCON_RESERVA")
            psSql.AppendLine(" FROM PEDIDO_EMPENHO R")
            psSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO TR ON TR.CODIGO = R.ID_PEDIDO_EMPENHO_TIPO")
            psSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA DR ON DR.ID_PEDIDO_EMPENHO = R.ID")
            ' The same table is joined twice: P rows are the ones whose ID_PEDIDO_EMPENHO points
            ' back to requisition R.
            psSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO P ON P.ID_PEDIDO_EMPENHO = R.ID ")
            psSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO TP ON TP.CODIGO = P.ID_PEDIDO_EMPENHO_TIPO")
            psSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA DP ON DP.ID_PEDIDO_EMPENHO = P.ID")
            'NOVO CONTROLE DE PLANEJAMENTO CONTRATAÇÃO
            psSql.AppendLine(" LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA IC_RPED ON(IC_RPED.ID_PEDIDO_EMPENHO_DESPESA = DP.ID) ")
            psSql.AppendLine(" LEFT JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) ")
            psSql.AppendLine(String.Format(" WHERE R.ID_PROCESSOLICITATORIO = {0}", parIDprocessoLicitatorio))
            psSql.AppendLine(String.Format("   AND TR.CODIGO = {0}", 3))
            psSql.AppendLine(String.Format("   AND R.ANO = {0}", parDtAnoExercicio))
            psSql.AppendLine(String.Format("   AND R.NUMERO = {0}", parNumeroRequisicao))
            psSql.AppendLine(String.Format("   AND TP.CODIGO = {0}", 1))

            Return psSql

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns the code as stored when a Produto row has it, or "" when there is none or the
    ''' recordset cannot be opened.
    ''' </summary>
    Public Function funProcuracdMaterial(pcdMaterial As String) As String
        Dim rsMaterial As DAORecordset

        Try
            funProcuracdMaterial = ""
            SULibrary.modSULIB.glbSQL = "SELECT cdMaterial FROM Produto where"
            ' Val turns the text into a number, so non-numeric input becomes 0 and cannot break
            ' the SQL.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdMaterial = " & Val(pcdMaterial)
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsMaterial) Then
                Exit Function
            End If
            If rsMaterial.RecordCount > 0 Then
                funProcuracdMaterial = rsMaterial("cdMaterial").Value
            End If
            rsMaterial.Close()
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Works like funProcuracdMaterial, but against Categoria: it returns the stored code, or ""
    ''' when no row matches.
    ''' </summary>
    Public Function funProcuracdCategoria(pcdCategoria As String) As String
        Dim rsCategoria As DAORecordset

        Try
            funProcuracdCategoria = ""
            SULibrary.modSULIB.glbSQL = "SELECT cdCategoria FROM Categoria where"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdCategoria = " & Val(pcdCategoria)
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsCategoria) Then
                Exit Function
            End If
            If rsCategoria.RecordCount > 0 Then
                funProcuracdCategoria = rsCategoria("cdCategoria").Value
            End If
            rsCategoria.Close()
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True (-1) when the 11th digit matches the check digit computed from the first ten,
    ''' and False (0) otherwise; the all-ones value is always rejected.
    ''' </summary>
    Public Function funValidaPis(ByVal parPIS As String) As Short
        Dim mvarDigito As Short
        Dim mvarPosicao As Short
        Dim mvarSoma As Decimal
        Dim mvarQuociente As Decimal
        Dim mvarResto As Decimal
        Dim mvarPIS As String = parPIS

        funValidaPis = False
        mvarPIS = Trim(mvarPIS)
        ' Formatting with an 11-zero mask gives every digit position below a value to read.
        mvarPIS = Format6(mvarPIS, "00000000000", 0, 0)
        If mvarPIS <> "11111111111" Then
            ' The weights are 3 and 2 for digits 1 and 2, then 9 down to 2 for digits 3 through
            ' 10. For example, "12345678919" gives a sum of 233, and 233 mod 11 = 2, so the check
            ' digit is 11 - 2 = 9, which matches the last digit.
            mvarSoma = CDec(CDbl(Mid(mvarPIS, 1, 1)) * 3) + CDec(CDbl(Mid(mvarPIS, 2, 1)) * 2)
            Dim mvarPeso As Short = 9
            For mvarPosicao = 3 To 10
                mvarSoma = mvarSoma + CDec(CDbl(Mid(mvarPIS, mvarPosicao, 1)) * mvarPeso)
                mvarPeso = mvarPeso - 1
            Next
            mvarQuociente = Fix(mvarSoma / 11)
            mvarResto = mvarSoma - mvarQuociente * 11
            ' Remainders 0 and 1 would give 11 or 10, so both map to check digit 0.
            If mvarResto = 0 Or mvarResto = 1 Then
                mvarDigito = 0
            Else
                mvarDigito = CShort(11 - mvarResto)
            End If
            If mvarDigito <> 10 AndAlso mvarDigito = CShort(Mid(mvarPIS, 11, 1)) Then
                funValidaPis = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the CBO description for a group and code pair, or "" when there is none. Val makes
    ''' non-numeric input 0.
    ''' </summary>
    Public Function funProcuraCBO(parGrupoCBO As String, parCBO As String) As String
        On Error GoTo L0
        funProcuraCBO = ""
        SULibrary.modSULIB.glbSQL = "SELECT dsCBO FROM CBO WHERE CBO.cdGrupoCBO = " & Val(parGrupoCBO)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and CBO.cdCBO = " & Val(parCBO)
        ' This overload fills the shared glbSnapShot instead of returning a recordset; -1 means it
        ' was opened.
        If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) = -1 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                funProcuraCBO = SULibrary.modSUSQL.glbSnapShot("dsCBO").Value
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If
        Exit Function
L0:
        ' Restores the default mouse pointer before the error is handled.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        If SULibrary.modSULIB.supVerificaErro(Err()) = 1 Then
            ' Resume re-runs the line that failed, so when supVerificaErro returns 1 the lookup is
            ' retried; otherwise the function returns what was already assigned.
            Resume
        End If
    End Function

    ''' <summary>
    ''' Same pattern as funProcuraCBO, but it reads only the group description from CBOGRUPO.
    ''' </summary>
    Public Function funProcuraGrupoCBO(parGrupoCBO As String) As String
        On Error GoTo L0
        funProcuraGrupoCBO = ""
        SULibrary.modSULIB.glbSQL = "SELECT dsGrupoCBO FROM CBOGRUPO WHERE CBOGRUPO.cdGrupoCBO = " & Val(parGrupoCBO)
        If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) = -1 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                funProcuraGrupoCBO = SULibrary.modSUSQL.glbSnapShot("dsGrupoCBO").Value
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If
        Exit Function
L0:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        If SULibrary.modSULIB.supVerificaErro(Err()) = 1 Then
            Resume
        End If
    End Function

    Public Function funProcuraDsCategoria(pcdCategoria As String) As String
        Dim rsCategoria As DAORecordset

        Try
            ' The default here is a single space, not "", so callers see " " when no category
            ' matches.
            funProcuraDsCategoria = " "
            SULibrary.modSULIB.glbSQL = "Select dsCategoria FROM Categoria WHERE"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdCategoria = " & Val(pcdCategoria)
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsCategoria) Then
                Exit Function
            End If
            If rsCategoria.RecordCount > 0 Then
                funProcuraDsCategoria = rsCategoria("dsCategoria").Value
            End If
            rsCategoria.Close()
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True, after warning the user, when a suspending appeal covers the reference date.
    ''' With an empty date, it returns True when any suspending appeal is still open, that is, when
    ''' it has no end date.
    ''' </summary>
    Public Function funVerificaRecursoAdministrativo(parcdTpProcesso As Short, pardtAnoProcesso As Short, parNrProcesso As Integer, pardtReferencia As Object) As Boolean
        Dim rsRecurso As DAORecordset

        Try
            funVerificaRecursoAdministrativo = False
            ' pardtReferencia is passed ByVal, so this reformatting to YYYY-MM-DD does not change
            ' the caller's value.
            pardtReferencia = Format6(pardtReferencia, "YYYY-MM-DD", 0, 0)
            SULibrary.modSULIB.glbSQL = "SELECT DTRECURSO "
            SULibrary.modSULIB.glbSQL &= "  FROM RECURSO"
            SULibrary.modSULIB.glbSQL &= "  WHERE "
            SULibrary.modSULIB.glbSQL &= "CdTipoProcesso = " & parcdTpProcesso & " and "
            SULibrary.modSULIB.glbSQL &= "DtAnoProcesso = " & pardtAnoProcesso & " and "
            SULibrary.modSULIB.glbSQL &= "NrProcesso = " & parNrProcesso & " and "
            ' Only appeals stored with the -1 flag value are considered.
            SULibrary.modSULIB.glbSQL &= "InSuspendeProcesso = -1"
            If pardtReferencia <> "" Then
                ' The date counts as covered if it falls within the appeal's start and end dates,
                ' or on or after the start of an appeal with no end yet. Apostrophes are doubled
                ' so they stay inside the SQL literal.
                SULibrary.modSULIB.glbSQL &= "  AND (('" & Replace(pardtReferencia, "'", "''") & "' between dtRecurso AND DtFimSuspensaoProcesso)"
                SULibrary.modSULIB.glbSQL &= "  OR ('" & Replace(pardtReferencia, "'", "''") & "' >= dtRecurso AND DtFimSuspensaoProcesso IS NULL))"
            Else
                SULibrary.modSULIB.glbSQL &= "  AND (DtFimSuspensaoProcesso is null) "
            End If
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsRecurso) Then
                Exit Function
            End If
            If Not rsRecurso.EOF Then
                ' Any single matching appeal is enough to report the process as suspended.
                SULibrary.modSULIB.supSMsgBox("Este processo está suspenso em razão de recurso administrativo.", 48)
                funVerificaRecursoAdministrativo = True
            End If
            rsRecurso.Close()
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

End Module
