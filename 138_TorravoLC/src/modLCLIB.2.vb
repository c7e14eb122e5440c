' Moves rows keyed by process year, process type and process number between database tables and
' the module arrays tabEmpate and tabRateio. It also generates the next free code, counts the
' items in a lot and checks whether a supplier has partner records. Both loaders reset their array
' with ReDim (0) and append one element per row, so slot 0 stays empty and the data sits in
' indices 1 to UBound. subGravaDadosEmpate reads tabEmpate on that same basis, so it writes
' whatever subGuardaDadosEmpate left there. Every query is built in the shared glbSQL and run
' through supCreateRecordset, and several functions then read the shared glbSnapShot instead of a
' local recordset, so any call made between a query and its reads would replace what they see. The
' routines with error handlers end in a translated message box and do not raise the error to the
' caller.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSql
Imports VBLibrary
Imports SUControls.modSUControls

Partial Public Module modLCLIB

#Region " Declarações Públicas "

#End Region

#Region " Funções Públicas "

    ''' <summary>
    ''' Copies tabEmpate into DESEMPATE for one process, but only while DESEMPATE has no row for it,
    ''' so a second call writes nothing and creates no duplicates. The three parameters are
    ''' concatenated without quotes, so they must be numeric text.
    ''' </summary>
    Public Sub subGravaDadosEmpate(ByVal parNrProcesso As String, ByVal pardtAnoProcesso As String, ByVal parTpProcesso As String)
        On Error GoTo Trata_Erro

        Dim intCont As Short
        Dim rs As DAORecordset

        intCont = 1

        glbSQL = "SELECT * FROM DESEMPATE "
        glbSQL = glbSQL & " WHERE NRPROCESSO = " & parNrProcesso
        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pardtAnoProcesso
        glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & parTpProcesso

        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub

        ' Any existing row means the process was already saved, so the routine exits without
        ' inserting. A failed existence query above also exits without writing.
        If Not rs.EOF Then Exit Sub
        ' Starts at 1 because slot 0 is the empty placeholder from ReDim tabEmpate(0). When only
        ' that slot exists, UBound is 0 and the loop body never runs.
        For intCont = 1 To VB6ArrayMethods.UBound6(tabEmpate, 1)

            glbSQL = "INSERT INTO DESEMPATE ("
            glbSQL = glbSQL & " dtanoprocesso"
            glbSQL = glbSQL & " ,cdTipoProcesso"
            glbSQL = glbSQL & " ,nrProcesso"
            glbSQL = glbSQL & " ,cdTipoModalidade"
            glbSQL = glbSQL & " ,nrModalidade"
            glbSQL = glbSQL & " ,cdFornecedor"
            glbSQL = glbSQL & " ,lote"
            glbSQL = glbSQL & " ,nritem"
            glbSQL = glbSQL & " ,cdMaterial"
            glbSQL = glbSQL & " ,vlcotacaoproposta"
            glbSQL = glbSQL & " ,dtclassificacao"
            glbSQL = glbSQL & " ,nmfornecedor"
            glbSQL = glbSQL & " ,nmlote"
            glbSQL = glbSQL & " ,dsmaterial"
            glbSQL = glbSQL & " ,invencedor"
            glbSQL = glbSQL & " , FK_TABELA_PRECO_PROCESSO"
            glbSQL = glbSQL & " , VL_PERCENTUAL_PROPOSTA"
            glbSQL = glbSQL & " ) VALUES ("
            glbSQL = glbSQL & tabEmpate(intCont).DtAnoProcesso
            glbSQL = glbSQL & ", " & tabEmpate(intCont).cdTipoProcesso
            glbSQL = glbSQL & ", " & tabEmpate(intCont).NrProcesso
            glbSQL = glbSQL & ", " & tabEmpate(intCont).cdTipoModalidade
            glbSQL = glbSQL & ", " & tabEmpate(intCont).nrModalidade
            glbSQL = glbSQL & ", " & tabEmpate(intCont).cdFornecedor
            glbSQL = glbSQL & ", " & tabEmpate(intCont).Lote
            glbSQL = glbSQL & ", " & tabEmpate(intCont).nrItem
            glbSQL = glbSQL & ", " & tabEmpate(intCont).cdMaterial
            ' Money and percentage values are converted with CDbl and then passed through
            ' supConverteNumeroFormatoAmericano before they are concatenated.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(tabEmpate(intCont).vlCotacaoProposta))
            ' The classification date is written as a #mm/dd/yyyy# literal, so the month always
            ' comes first in the statement whatever the machine's date settings are.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(tabEmpate(intCont).dtClassificacao, "mm/dd/yyyy", 0, 0) & "#"
            ' Each of the four text columns is enclosed in double quotes after going through
            ' supDuplicaAspas.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(tabEmpate(intCont).nmFornecedor) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(tabEmpate(intCont).nmLote) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(tabEmpate(intCont).dsMaterial) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(tabEmpate(intCont).inVencedor) & """"
            ' A zero key is written as NULL, for example 0 becomes NULL and 17 becomes 17. This
            ' mirrors subGuardaDadosEmpate, which loads NULL as 0, so a NULL survives a load and
            ' save round trip.
            glbSQL = glbSQL & " , " & If(tabEmpate(intCont).FK_TABELA_PRECO_PROCESSO = 0, "NULL", tabEmpate(intCont).FK_TABELA_PRECO_PROCESSO)
            glbSQL = glbSQL & " , " & supConverteNumeroFormatoAmericano(CDbl(tabEmpate(intCont).VL_PERCENTUAL_PROPOSTA))
            glbSQL = glbSQL & ") "

            ' Each element is inserted by its own call. A failure stops the loop, and the rows
            ' inserted before it stay in the table.
            If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.DynaSet, glbPlataforma) Then Exit Sub

        Next

        Exit Sub

Trata_Erro:
        ' The caller gets no signal of the failure beyond the message box.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
    End Sub

    'Armazena as informações recebidas em um array.
    Public Sub subGuardaDadosRateio(ByVal parNrProcesso As String, ByVal pardtAnoProcesso As String, ByVal parTpProcesso As String)
        ' Rebuilds tabRateio from Proposta for one process, storing supplier, lot, proposal item
        ' and quoted value for each row.
        On Error GoTo Trata_Erro

        Dim rs As DAORecordset

        ' Discards the previous contents first, so a failed query leaves only the empty slot 0.
        ReDim tabRateio(0)

        'Verifica os dados para manter na tabela de rateio
        glbSQL = "SELECT cdFornecedor, lote, nritemproposta, vlcotacaoproposta FROM Proposta"
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & parTpProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso

        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub

        Do While Not rs.EOF

            ' Grows the array by one per row. With three rows, UBound goes from 0 to 3 and the
            ' data lands in 1..3. Each assignment below re-reads UBound, so all four fields go
            ' into the new last element.
            ReDim Preserve tabRateio(VB6ArrayMethods.UBound6(tabRateio, 1) + 1)

            tabRateio(VB6ArrayMethods.UBound6(tabRateio, 1)).cdFornecedor = rs("cdFornecedor").Value
            tabRateio(VB6ArrayMethods.UBound6(tabRateio, 1)).Lote = rs("Lote").Value
            tabRateio(VB6ArrayMethods.UBound6(tabRateio, 1)).nrItemProposta = rs("nrItemProposta").Value
            tabRateio(VB6ArrayMethods.UBound6(tabRateio, 1)).vlCotacaoProposta = rs("vlCotacaoProposta").Value

            rs.MoveNext()

        Loop

        Exit Sub

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
    End Sub

    'Armazena as informações recebidas em um array.
    Public Sub subGuardaDadosEmpate(ByVal parNrProcesso As String, ByVal pardtAnoProcesso As String, ByVal parTpProcesso As String, Optional ByVal parConsideraLances As Boolean = False)
        ' Rebuilds tabEmpate from DESEMPATE for one process. With parConsideraLances set, it keeps
        ' only lots and items without bids of positive percentage.
        On Error GoTo Trata_Erro

        Dim rs As DAORecordset

        ReDim tabEmpate(0)

        glbSQL = "SELECT * FROM DESEMPATE D"
        glbSQL += " WHERE d.dtAnoProcesso = " & pardtAnoProcesso
        glbSQL += " AND d.cdTipoProcesso = " & parTpProcesso
        glbSQL += " AND d.nrProcesso = " & parNrProcesso
        ' Keeps a DESEMPATE row when pregaolancestemp has no row for the same process, lot and
        ' item. It also keeps it when at least one such row has vl_percentual_lance = 0 and none
        ' is above 0. For example, an item whose bids are all 0 stays, while an item with bids of
        ' 0 and 2 is dropped.
        If parConsideraLances Then
            glbSQL += "  AND ( "
            glbSQL += "     NOT EXISTS ( "
            glbSQL += "        SELECT 1 "
            glbSQL += "        FROM pregaolancestemp p "
            glbSQL += "        WHERE p.nrprocesso = d.nrprocesso "
            glbSQL += "           AND p.dtanoprocesso = d.dtanoprocesso "
            glbSQL += "           AND p.cdtipoprocesso = d.cdtipoprocesso "
            glbSQL += "           AND p.lote = d.lote "
            glbSQL += "           AND p.nritem = d.nritem "
            glbSQL += "        ) "
            glbSQL += "     OR ( "
            glbSQL += "        EXISTS ( "
            glbSQL += "           SELECT 1 "
            glbSQL += "           FROM pregaolancestemp p "
            glbSQL += "           WHERE p.nrprocesso = d.nrprocesso "
            glbSQL += "              AND p.dtanoprocesso = d.dtanoprocesso "
            glbSQL += "              AND p.cdtipoprocesso = d.cdtipoprocesso "
            glbSQL += "              AND p.lote = d.lote "
            glbSQL += "              AND p.nritem = d.nritem "
            glbSQL += "              AND p.vl_percentual_lance = 0 "
            glbSQL += "           ) "
            glbSQL += "        AND NOT EXISTS ( "
            glbSQL += "           SELECT 1 "
            glbSQL += "           FROM pregaolancestemp p "
            glbSQL += "           WHERE p.nrprocesso = d.nrprocesso "
            glbSQL += "              AND p.dtanoprocesso = d.dtanoprocesso "
            glbSQL += "              AND p.cdtipoprocesso = d.cdtipoprocesso "
            glbSQL += "              AND p.lote = d.lote "
            glbSQL += "              AND p.nritem = d.nritem "
            glbSQL += "              AND p.vl_percentual_lance > 0 "
            glbSQL += "           ) "
            glbSQL += "        ) "
            glbSQL += "     ) "
            glbSQL += "   "
        End If

        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub

        Do While Not rs.EOF

            ReDim Preserve tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1) + 1)

            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).cdFornecedor = rs("cdFornecedor").Value

            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).DtAnoProcesso = rs("DtAnoProcesso").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).cdTipoProcesso = rs("cdTipoProcesso").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).NrProcesso = rs("NrProcesso").Value

            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).cdTipoModalidade = rs("cdTipoModalidade").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).nrModalidade = rs("nrModalidade").Value

            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).cdFornecedor = rs("cdFornecedor").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).Lote = rs("Lote").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).nrItem = rs("nrItem").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).cdMaterial = rs("cdMaterial").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).vlCotacaoProposta = rs("vlCotacaoProposta").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).dtClassificacao = rs("dtClassificacao").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).nmFornecedor = rs("nmFornecedor").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).nmLote = rs("nmLote").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).dsMaterial = rs("dsMaterial").Value
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).inVencedor = rs("inVencedor").Value
            ' Both fields are first reset to 0 and overwritten only when the column is not NULL,
            ' so NULL is stored as 0. subGravaDadosEmpate later turns a zero key back into NULL.
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).FK_TABELA_PRECO_PROCESSO = 0
            tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).VL_PERCENTUAL_PROPOSTA = 0
            If Not IsNull(rs("FK_TABELA_PRECO_PROCESSO").Value) Then
                tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).FK_TABELA_PRECO_PROCESSO = rs("FK_TABELA_PRECO_PROCESSO").Value
            End If
            If Not IsNull(rs("VL_PERCENTUAL_PROPOSTA").Value) Then
                tabEmpate(VB6ArrayMethods.UBound6(tabEmpate, 1)).VL_PERCENTUAL_PROPOSTA = rs("VL_PERCENTUAL_PROPOSTA").Value
            End If

            rs.MoveNext()

        Loop

        rs.Close()

        Exit Sub

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)

    End Sub

    'Verifica o sistema operacional.
    Public Function funIsWin64() As Boolean

        ' Errors are ignored around the Win32 IsWow64Process call. If the call fails, the flag
        ' keeps 0 and the result is False.
        On Error Resume Next

        Dim ls_Is_Win32 As Integer

        IsWow64Process(GetCurrentProcess(), ls_Is_Win32)

        On Error GoTo 0

        ' True when IsWow64Process set a nonzero flag, which Windows does for a 32-bit process
        ' running on 64-bit Windows. ls_Is_Win32 holds that flag.
        funIsWin64 = (ls_Is_Win32 <> 0)

    End Function

    '--------------------------------------------------------------------------
    'Função para retornar os códigos
    Public Function funProximaSequenciaGenerica(ByVal parTamanho As Integer, ByVal parNmTabela As String,
                                                ByVal parnmCampo As String, ByVal ParDsWhere As String,
                                                ByVal parDsMensagem As String) As Integer

        ' Returns the next code for parnmCampo in parNmTabela within the optional filter, and 0
        ' means no code was produced. It uses the maximum plus one until the maximum equals
        ' parTamanho, then reuses the lowest gap.
        Dim VlSequencia As Integer

        VlSequencia = 0

        ' The WHERE 1=1 clause lets the optional filter be appended with AND without checking
        ' whether a WHERE already exists.
        glbSQL = "SELECT MAX(" & parnmCampo & ") AS ProxCodigo FROM " & parNmTabela & " WHERE 1=1 "
        If ParDsWhere <> "" Then glbSQL = glbSQL & " AND " & ParDsWhere

        ' A failed query returns 0 without showing the message.
        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo FimProc
        End If

        If Not glbSnapShot.EOF Then

            ' A null maximum means no row matches, so numbering starts at 1.
            If IsNull(glbSnapShot("proxCodigo").Value) Then
                VlSequencia = 1
                GoTo FimProc
            End If
            ' The test is equality. For example, a maximum of 41 with parTamanho 99 gives 42, and
            ' only a maximum exactly equal to parTamanho leads to the gap search.
            If glbSnapShot("proxCodigo").Value <> parTamanho Then
                VlSequencia = glbSnapShot("proxCodigo").Value + 1
                GoTo FimProc
            End If

            ' Reads all existing values in ascending order to find the first unused number.
            glbSQL = "SELECT " & parnmCampo & " as Campo FROM " & parNmTabela & " WHERE 1=1 "
            If ParDsWhere <> "" Then glbSQL = glbSQL & " AND " & ParDsWhere
            glbSQL = glbSQL & " ORDER BY " & parnmCampo

            If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                GoTo FimProc
            End If

            If Not glbSnapShot.EOF Then

                ' vlCampo starts at 0, so a gap before the first value counts. Values 3,4,… give 1
                ' because 3-0>1, and values 1,2,4 give 3 because 4-2=2.
                Dim vlCampo As Integer = 0
                Do While Not glbSnapShot.EOF

                    If glbSnapShot("Campo").Value - vlCampo > 1 Then
                        VlSequencia = vlCampo + 1
                        GoTo FimProc
                    End If
                    vlCampo = glbSnapShot("Campo").Value

                    glbSnapShot.MoveNext()
                Loop
            End If

        End If

        'Chegando até aqui quer dizer que a tabela está com o tamanho máximo do campo e não há mais número disponível.
        If VlSequencia = 0 Then
            ' Also reached when the first recordset is at EOF or when the ordered values have no
            ' gap. The message is shown and 0 is returned.
            Call supSMsgBox(
                "Não há mais códigos disponíveis para inclusão na " &
                "tabela de " & parDsMensagem & ". Comunique o administrador do " &
                "sistema.", vbOKOnly + vbExclamation)
        End If

FimProc:
        ' Every path, including the early exits through GoTo, returns through this single
        ' assignment.
        funProximaSequenciaGenerica = VlSequencia

    End Function

    ' O formulário é escondido e exibido novamente, apesar
    ' de ter sido exibido e não escondido. Isto é feito para
    ' caso o formulário esteja minimizado, porque Unload não
    ' é executado no final da rotina se o formulário estiver
    ' minimizado.

    Public Sub subReexibeForm(parForm As VBLibrary.VB6Form)

        Call parForm.Hide()
        ' Show with style 0 displays the form modeless and with no owner.
        Call parForm.Show(0, Nothing)

    End Sub

    '----------------------------------------------------------------
    ' Retorna a quantidade de Itens do Lote 
    Public Function FunQtItensLote(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parLote As Integer) As Integer

        ' Counts the ItemObjeto rows for one year, process and lot. CdTipoProcesso is fixed at 4
        ' rather than taken as a parameter.
        Dim VcSql As String
        Dim VrTabela As String
        Dim VcQtde As Integer
        Dim rs As DAORecordset

        VcSql = "SELECT Lote, Count(*) as QtItens FROM ItemObjeto"
        VcQtde = 0

        ' The Boolean result is negated and compared with 0, and only success passes because Not
        ' True is False, which equals 0. If the query fails, the result is never assigned and the
        ' Integer default 0 is returned.
        If (Not supCreateRecordset(VcSql & " WHERE DtAnoProcesso = " & pardtAnoProcesso &
                                      "   AND CdTipoProcesso = 4" &
                                      "   AND NrProcesso = " & parNrProcesso &
                                      "   AND Lote = " & parLote &
                                      " GROUP BY Lote", 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs)) = 0 Then

            ' GROUP BY on a single lot yields at most one row, and when there is none the count
            ' stays 0.
            If Not rs.EOF Then VcQtde = rs("qtItens").Value
            rs.Close()

            FunQtItensLote = VcQtde

        End If
    End Function

    '---------------------------------------------------------------------------
    ' Função que verifica se fornecedor é Pessoa Jurídica tem quadro societário
    Public Function FunVerificaQuadroSocietario(ByVal parcdFornecedor As Integer,
                                                Optional ByVal parDtVigencia As Date = #1/1/1900#) As Boolean

        ' Starts True, so every path returns True except a legal-entity supplier without a
        ' matching partner row. This includes an unknown supplier, a type other than 2, and
        ' errors.
        FunVerificaQuadroSocietario = True

        On Error GoTo TrataErro

        glbSQL = "SELECT InPessoaFisicaJuridica From Fornecedor " &
                 "WHERE cdFornecedor = " & Val(parcdFornecedor)
        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo TrataErro
        End If

        If Not glbSnapShot.EOF() Then

            ' Only inPessoaFisicaJuridica = 2 is checked for partner records.
            If glbSnapShot("inPessoaFisicaJuridica").Value = 2 Then

                ' TOP 1 is enough because only the existence of a row matters.
                glbSQL = "SELECT TOP 1 * FROM FornecedorQuadroSocietario " +
                         "WHERE CdFornecedor = " & Val(parcdFornecedor)

                ' Passa o P_DT_VIGENCIA para realizar a consulta
                If CDate(parDtVigencia) > #1/1/1900# Then
                    ' Only a date later than the default adds the validity filter. A partner row
                    ' counts when it starts on or before that date and its end is null or on or
                    ' after it, so an open-ended record covers any later date.
                    glbSQL += " AND dtVigenciaInicial <= " & supRetornaDataSQL(CStr(parDtVigencia)) &
                              " AND (dtVigenciaFinal is null or dtVigenciaFinal >= " & supRetornaDataSQL(CStr(parDtVigencia)) & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    GoTo TrataErro
                End If
                ' No row means no partner record was found, so the result becomes False.
                If glbSnapShot.EOF Then
                    FunVerificaQuadroSocietario = False
                End If

            End If

        End If
        ' Closes whichever recordset the last call left in glbSnapShot, either the supplier query
        ' or the partner query.
        glbSnapShot.Close()

        Exit Function

TrataErro:
        ' Shows the translated error and returns the True value set at the start.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
    End Function

#End Region

End Module
