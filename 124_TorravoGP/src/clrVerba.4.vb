' Maintains the in-memory calculation-order tables for payroll items and validates and prepares
' the item form's eSocial rubric fields. CarregaVerba reads Verba and Formula into
' arrayVerbaSequencia, ordered by sqCalculo, and indexes it by item code through
' arrayVerbaApontador. It then merges in the item being edited on the form.
' funValidaGravTipoProcessoPA compares the glfTiposProcessoAnterior snapshot taken by
' subSalvaTiposProcessosVerba with the current lstProcesso. It also uses the movement rows from
' funRetornaMovimentoVerbaProcesso. The Rubrica routines enable, disable or reset the incidence
' and process fields, and the lookup functions translate process and suspension numbers to
' database IDs and back. The Leave handlers validate combos and fill derived fields.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports LayoutsESocial

Partial Public Class clrVerba
    Inherits SUControlador


    ''' <summary>
    ''' Builds two shared arrays. arrayVerbaSequencia holds the items in descending sqCalculo order
    ''' at 1-based positions. arrayVerbaApontador is indexed directly by cdVerba and stores each
    ''' item's position. The item currently on the form is then overlaid: an existing entry gets the
    ''' typed formula, and a new code is appended. locInclusao records which of these happened.
    ''' </summary>
    Private Sub CarregaVerba()

        Dim rdoVerba As VBLibrary.DAORecordset


        ' The pointer array is sized to the highest code so any cdVerba can be used as an index;
        ' with a maximum of 950 it gets slots 0 to 950.
        If supCreateRecordset("Select max(cdVerba) as MaiorVerba from Verba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CRS_Clientset, glbPlataforma, rdoVerba) Then

            If Not rdoVerba.EOF Then
                ReDim arrayVerbaApontador(CInt(rdoVerba.Fields("MaiorVerba").Value))
            End If

            ' The LEFT JOIN keeps items that have no formula; their formula columns come back null
            ' and are given defaults below.
            If supCreateRecordset("SELECT verba.cdVerba, verba.sqCalculo, formula.* " & _
                                   "   FROM Verba " & _
                                   "   LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula " & _
                                   "  ORDER BY verba.sqcalculo DESC", _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CRS_Clientset, glbPlataforma, rdoVerba) Then

                ' Walking to the last row and back makes RecordCount reflect every row before it
                ' is used to size the array.
                rdoVerba.MoveLast(0)
                rdoVerba.MoveFirst()

                ' The array gets slots 0 to RecordCount and the loop fills 1 to RecordCount, so
                ' slot 0 stays unused.
                ReDim arrayVerbaSequencia(rdoVerba.RecordCount)

                x = 0
                Do While Not rdoVerba.EOF
                    x = x + 1
                    ' Each row is stored at position x, and its code's pointer slot receives x.
                    ' For example, if the first row read has cdVerba 120, it lands in
                    ' arrayVerbaSequencia(1) and arrayVerbaApontador(120).Apontador becomes 1.
                    arrayVerbaSequencia(x).cdVerba = rdoVerba.Fields("cdVerba").Value
                    arrayVerbaSequencia(x).SqCalculo = rdoVerba.Fields("SqCalculo").Value
                    ' Null formula columns become code 0, composition "& #" and stages -1, so
                    ' later code never sees DBNull.
                    arrayVerbaSequencia(x).CdFormula = IIf(IsNull(rdoVerba.Fields("CdFormula").Value), 0, rdoVerba.Fields("CdFormula").Value)
                    arrayVerbaSequencia(x).dsFormula = IIf(IsNull(rdoVerba.Fields("dsComposicaoFormula").Value), "& #", rdoVerba.Fields("dsComposicaoFormula").Value)
                    arrayVerbaSequencia(x).nrEtapaBaseCalculo = IIf(IsNull(rdoVerba.Fields("nrEtapaBaseCalculo").Value), -1, rdoVerba.Fields("nrEtapaBaseCalculo").Value)
                    arrayVerbaSequencia(x).nrEtapaComplemento = IIf(IsNull(rdoVerba.Fields("nrEtapaComplemento").Value), -1, rdoVerba.Fields("nrEtapaComplemento").Value)
                    arrayVerbaSequencia(x).inMovimentou = 0

                    '#PONTEIRO
                    arrayVerbaApontador(rdoVerba.Fields("cdVerba").Value).Apontador = x
                    rdoVerba.MoveNext()
                Loop

                ' The recordset is closed before the form overlay, which works only on the arrays.
                rdoVerba.Close()

                Dim indInclusao As Short
                Dim locApontador As Short
                indInclusao = 0
                locApontador = 0
                ' Matches the form's code against every loaded entry. A match replaces the stored
                ' formula with the one typed in mskFormula, which is not yet saved, and records
                ' its position. indInclusao = -1 marks that the item already exists.
                For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                    If arrayVerbaSequencia(x).cdVerba = mskcdVerba.Text Then
                        arrayVerbaSequencia(x).CdFormula = Val(mskFormula.Text)
                        arrayVerbaSequencia(x).dsFormula = ProcuraFormulaComposicao(Val(mskFormula.Text))
                        locApontador = x
                        indInclusao = -1
                    End If
                Next x

                ' For a code not yet in the table, an entry is appended at the end, and its
                ' SqCalculo equals its new index. Unlike loaded rows, its stages start at 0 rather
                ' than -1. An empty composition falls back to the same "& #" used for null
                ' database values.
                If indInclusao = 0 Then

                    ReDim Preserve arrayVerbaSequencia(VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1) + 1)
                    x = VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                    arrayVerbaSequencia(x).cdVerba = mskcdVerba.Text
                    arrayVerbaSequencia(x).SqCalculo = x
                    arrayVerbaSequencia(x).CdFormula = Val(mskFormula.Text)
                    arrayVerbaSequencia(x).dsFormula = ProcuraFormulaComposicao(Val(mskFormula.Text))
                    If arrayVerbaSequencia(x).dsFormula = "" Then
                        arrayVerbaSequencia(x).dsFormula = "& #"
                    End If
                    arrayVerbaSequencia(x).nrEtapaBaseCalculo = 0
                    arrayVerbaSequencia(x).nrEtapaComplemento = 0
                    arrayVerbaSequencia(x).tpMedia = 0
                    arrayVerbaSequencia(x).inMovimentou = 0
                    locApontador = x
                    locInclusao = True
                Else
                    locInclusao = False
                End If

                'restaura ponteiro
                If VB6ArrayMethods.UBound6(arrayVerbaApontador, 1) < mskcdVerba.Text Then
                    ' The pointer array is enlarged when the edited code is beyond its bound, for
                    ' example from 950 to 960, so the code can index it. The following line then
                    ' points that code at the matched or appended position.
                    ReDim Preserve arrayVerbaApontador(CInt(mskcdVerba.Text))
                End If
                'teste "#PONTEIRO"
                arrayVerbaApontador(mskcdVerba.Text).Apontador = locApontador

            Else
                rdoVerba.Close()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Returns True when ES48_ParametroParcela has at least one row for the form's item code; TOP 1
    ''' limits the query to an existence check. Val turns non-numeric text into 0. When the query
    ''' fails or raises an error, the result stays False and any error message is shown.
    ''' </summary>
    Private Function funidVerbaCompoeParametrosES48() As Boolean
        Dim mlocblnRetorno As Boolean = False
        Dim odaSQL As VBLibrary.DAORecordset
        Try
            If supCreateRecordset("SELECT TOP 1 cdVerba FROM ES48_ParametroParcela WHERE cdVerba = " & Val(mskcdVerba.Text), 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.CRS_Clientset, glbPlataforma, odaSQL) Then
                mlocblnRetorno = odaSQL.RecordCount > 0
                odaSQL.Close()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        Return mlocblnRetorno
    End Function

    ''' <summary>
    ''' Returns a container with up to two rows: one when MovimentoVariavel has any row for the item
    ''' and one when MovimentoFixo does. An empty container therefore means the item has no
    ''' movements. The rows are told apart by dsTipoMovimento, which funValidaGravTipoProcessoPA
    ''' joins into its message. On an exception the message is shown and the result stays Nothing.
    ''' </summary>
    Private Function funRetornaMovimentoVerbaProcesso() As clsContainer
        Dim locSQL As String = ""
        Dim locconVerba As New clsContainer
        locconVerba.AddField("cdTipoMovimento", enuContainerDataType.dtInteger)
        locconVerba.AddField("dsTipoMovimento", enuContainerDataType.dtText)
        ' DeleteAll after the field definitions leaves an empty container with the expected
        ' columns, ready for CarregaSQL_GPEmpresa to fill.
        locconVerba.DeleteAll()

        Try
            locSQL = ""
            locSQL = locSQL & "SELECT TOP 1 " & EnuTipoMovimento.McVariavel & " as cdTipoMovimento, 'Movimento Variável' as dsTipoMovimento FROM MovimentoVariavel WHERE cdVerba = " & Val(mskcdVerba.Text)
            locSQL = locSQL & " UNION ALL "
            locSQL = locSQL & "SELECT TOP 1 " & EnuTipoMovimento.McVariavel & " as cdTipoMovimento, 'Movimento Fixo' as dsTipoMovimento FROM MovimentoFixo WHERE cdVerba = " & Val(mskcdVerba.Text)

            CarregaSQL_GPEmpresa(locSQL, locconVerba)

            funRetornaMovimentoVerbaProcesso = locconVerba

            ' Only the local reference is cleared; the function result still holds the container.
            locconVerba = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Allows saving when the PA process type (ConstTipoProcessoPA) has the same checked state in
    ''' the saved snapshot as in lstProcesso. Saving is also allowed when the state changed but the
    ''' item has no movements. Otherwise it returns False with parMensagemErro built from the
    ''' movement descriptions. With both movement kinds present, the message reads "Não é possível
    ''' gravar o registro, pois existe Movimento Variável e Movimento Fixo para esta verba." On an
    ''' exception it returns False.
    ''' </summary>
    Private Function funValidaGravTipoProcessoPA(ByRef parMensagemErro As String) As Boolean
        funValidaGravTipoProcessoPA = False
        parMensagemErro = ""
        Try
            Dim locTipoProcesso2 As SULibrary.clsContainer

            'Tipo Processo PA (39)
            Dim PA As Boolean = glfTiposProcessoAnterior.LocateWhere("cdTipoProcesso=" & ConstTipoProcessoPA, True)
            ' PA comes from the snapshot taken by subSalvaTiposProcessosVerba, and PAassinalado
            ' comes from the list as it is now.
            Dim PAassinalado As Boolean = funVerificaTipoProcessoAssinalado(ConstTipoProcessoPA)

            If PA = PAassinalado Then
                funValidaGravTipoProcessoPA = True
            Else

                locTipoProcesso2 = funRetornaMovimentoVerbaProcesso()

                If locTipoProcesso2.Count = 0 Then

                    funValidaGravTipoProcessoPA = True

                ElseIf PA <> PAassinalado Then

                    parMensagemErro = "Não é possível gravar o registro, pois existe "
                    locTipoProcesso2.MoveFirst()
                    ' Adds " e " only when another row follows, so a single movement produces no
                    ' trailing separator.
                    While Not locTipoProcesso2.EOF
                        parMensagemErro = parMensagemErro & locTipoProcesso2.FieldByName("dsTipoMovimento").AsString
                        locTipoProcesso2.MoveNext()
                        If Not locTipoProcesso2.EOF Then
                            parMensagemErro = parMensagemErro & " e "
                        End If
                    End While
                    parMensagemErro = parMensagemErro & " para esta verba."
                Else
                    funValidaGravTipoProcessoPA = True
                End If

            End If
            locTipoProcesso2 = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether lstProcesso contains the given process type. Each entry's first three
    ''' characters are read with Val, so an entry beginning "039" matches 39. Returns False for an
    ''' empty list or when an error occurs.
    ''' </summary>
    Private Function funVerificaTipoProcessoAssinalado(ByVal parcdTipoProcesso As Short) As Boolean
        Try
            If lstProcesso.ListCount = 0 Then
                funVerificaTipoProcessoAssinalado = False
                Exit Function
            End If

            For lc1 As Integer = 0 To lstProcesso.ListCount - 1
                If Val(Microsoft.VisualBasic.Left(lstProcesso.List(lc1), 3)) = parcdTipoProcesso Then
                    funVerificaTipoProcessoAssinalado = True
                    Exit Function
                End If
            Next lc1

            funVerificaTipoProcessoAssinalado = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funVerificaTipoProcessoAssinalado = False
        End Try

    End Function

    ''' <summary>
    ''' The INSS process number, decision combo and suspension code are always enabled or disabled
    ''' together.
    ''' </summary>
    Private Sub RubricaHabilitaCamposINSS(pHabCampos As Boolean)
        mskNrProcessoINSS.Enabled = pHabCampos

        cboextDecisao.Enabled = pHabCampos
        mskcdSuspensaoINSS.Enabled = pHabCampos
    End Sub

    ''' <summary>
    ''' IRRF has both a process number and a suspension code to toggle.
    ''' </summary>
    Private Sub RubricaHabilitaCamposIRRF(pHabCampos As Boolean)
        mskNrProcessoIRRF.Enabled = pHabCampos

        mskcdSuspensaoIRRF.Enabled = pHabCampos

    End Sub

    ''' <summary>
    ''' FGTS has only a process number field.
    ''' </summary>
    Private Sub RubricaHabilitaCamposFGTS(pHabCampos As Boolean)
        mskNrProcessoFGTS.Enabled = pHabCampos


    End Sub

    ''' <summary>
    ''' The union contribution has only a process number field.
    ''' </summary>
    Private Sub RubricaHabilitaCamposSindical(pHabCampos As Boolean)
        mskNrProcessoSindical.Enabled = pHabCampos

    End Sub

    ''' <summary>
    ''' Sets which rubric fields can be edited from the incidence codes currently shown. mskTipo
    ''' stays disabled because cboCategoria_Leave derives it. Each incidence field is editable only
    ''' if glfclseSocialRubrica allows changing its current code. Each group of process fields is
    ''' enabled only when that code requires a process. CPRP has no process fields, and the factor
    ''' field is always editable.
    ''' </summary>
    Private Sub RubricaHabilitaCampos()
        mskTipo.Enabled = False

        mskPrevidencia.Enabled = glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCP", CStr(mskPrevidencia.Text))
        RubricaHabilitaCamposINSS(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncCP", CStr(mskPrevidencia.Text)))

        mskIRRF.Enabled = glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncIRRF", CStr(mskIRRF.Text))
        RubricaHabilitaCamposIRRF(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncIRRF", CStr(mskIRRF.Text)))

        mskFGTS.Enabled = glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncFGTS", CStr(mskFGTS.Text))
        RubricaHabilitaCamposFGTS(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncFGTS", CStr(mskFGTS.Text)))

        mskSindical.Enabled = glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncSIND", CStr(mskSindical.Text))
        RubricaHabilitaCamposSindical(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncSIND", CStr(mskSindical.Text)))

        mskCodIncCPRP.Enabled = glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCPRP", CStr(mskCodIncCPRP.Text))

        mskFator.Enabled = True


    End Sub

    ''' <summary>
    ''' Returns the rubric tab to a blank, locked state. Texts and Tags are cleared, and the Tags
    ''' hold eSocial item IDs, as cboCategoria_Leave shows for mskTipo. The stored process and
    ''' suspension IDs are reset to 0, so the next record does not inherit them. For the decision
    ''' combo only the Tag is cleared.
    ''' </summary>
    Private Sub RubricaLimpa()
        mskRubrica.Clear()
        locRubricaeSocial = 0

        mskTipo.Enabled = False
        mskTipo.Clear()
        mskTipo.Tag = ""

        RubricaHabilitaCamposINSS(False)
        mskNrProcessoINSS.Clear()
        mskNrProcessoINSS.Tag = ""
        IDProcessoCP = 0

        mskcdSuspensaoINSS.Clear()
        mskcdSuspensaoINSS.Tag = ""
        IDSuspensaoCP = 0

        cboextDecisao.Tag = ""

        mskPrevidencia.Enabled = False
        mskPrevidencia.Clear()
        mskPrevidencia.Tag = ""

        RubricaHabilitaCamposIRRF(False)
        mskNrProcessoIRRF.Clear()
        mskNrProcessoIRRF.Tag = ""
        IDProcessoIRRF = 0

        mskcdSuspensaoIRRF.Clear()
        mskcdSuspensaoIRRF.Tag = ""
        IDSuspensaoIRRF = 0

        mskIRRF.Enabled = False
        mskIRRF.Clear()
        mskIRRF.Tag = ""

        RubricaHabilitaCamposFGTS(False)
        mskNrProcessoFGTS.Clear()
        mskNrProcessoFGTS.Tag = ""
        IDProcessoFGTS = 0

        mskFGTS.Enabled = False
        mskFGTS.Clear()
        mskFGTS.Tag = ""

        RubricaHabilitaCamposSindical(False)
        mskNrProcessoSindical.Clear()
        mskNrProcessoSindical.Tag = ""
        IDProcessoCS = 0

        mskSindical.Enabled = False
        mskSindical.Clear()
        mskSindical.Tag = ""

        mskFator.Clear()

        mskCodIncCPRP.Enabled = False
        mskCodIncCPRP.Clear()
        mskCodIncCPRP.Tag = ""

        chkCompoeTetoRemuneratorio.Checked = False

    End Sub

    ''' <summary>
    ''' Appends the numeric prefix of every lstProcesso entry to glfTiposProcessoAnterior and sorts
    ''' it by cdTipoProcesso. This snapshot is what funValidaGravTipoProcessoPA later compares the
    ''' edited list against. The container is not emptied here.
    ''' </summary>
    Private Sub subSalvaTiposProcessosVerba()

        Dim x As Byte
        Dim cpIdVerbaLinha

        On Error GoTo mErro

        If lstProcesso.ListCount = 0 Then Exit Sub

        For x = 0 To lstProcesso.ListCount - 1
            cpIdVerbaLinha = Left(lstProcesso.List(x), 3)
            glfTiposProcessoAnterior.Insert()
            glfTiposProcessoAnterior.FieldByName("cdTipoProcesso").AsInteger = Val(cpIdVerbaLinha)
        Next


        glfTiposProcessoAnterior.OrderBy("cdTipoProcesso")

        Exit Sub

mErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume

    End Sub

    ''' <summary>
    ''' Looks up the ProcessoAdmJud ID for the company's inscription, the process type, the process
    ''' number and the matter type. It returns -1 when nothing matches or the load fails. Because
    ''' the CD_ITEM filter sits in WHERE, rows with no matching eSocial_CampoItem are excluded
    ''' despite the left join.
    ''' </summary>
    Private Function ValidaProcesso(ByVal parTpPRocesso As String, ByVal parNroProcesso As String, ByVal enuindMatProc As Short) As Integer

        Dim locSQL As String = "Select AdmJud.ID, AdmJud.nrProcesso from ProcessoAdmJud AdmJud"
        Dim locContainer As New clsContainer

        ValidaProcesso = -1

        'Join para buscar o Tipo de Matéria/Pedido da ação judicial.
        locSQL = locSQL & " left join eSocial_CampoItem SCIindMatProc on (SCIindMatProc.ID = AdmJud.indMatProc)"

        locSQL = locSQL & " Where AdmJud.TpInscricao = " & glbTpInscricao
        locSQL = locSQL & " AND AdmJud.NrInscricao = " & glbNrInscricao
        locSQL = locSQL & " AND AdmJud.tpProcesso = " & Val(parTpPRocesso)
        ' The number is wrapped in double quotes, and any double quote inside it is doubled so it
        ' stays part of the literal; a"b becomes "a""b".
        locSQL = locSQL & " AND AdmJud.nrProcesso = " & Chr(34) & Replace(parNroProcesso, Chr(34), Chr(34) & Chr(34)) & Chr(34)

        'Buscando Tipo de Matéria/Pedido da ação judicial.
        locSQL = locSQL & " AND SCIindMatProc.CD_ITEM  = " & enuindMatProc

        If locContainer.LoadFromSQL(locSQL, glbDataBaseODBC, 0, False) = True Then
            If locContainer.EOF = False Then
                ValidaProcesso = locContainer.Fields("ID").AsInteger
            End If
        End If

    End Function

    ''' <summary>
    ''' Reverse of ValidaProcesso: turns a stored process ID back into its number for display, or
    ''' returns "" when no row exists.
    ''' </summary>
    Private Function RetornaNumeroProcesso(ByVal parID As Integer) As String

        Dim locSQL As String = "SELECT ID, nrProcesso "
        Dim locContainer As New clsContainer

        RetornaNumeroProcesso = ""

        locSQL = locSQL & "  FROM ProcessoAdmJud"
        locSQL = locSQL & " WHERE ID = " & parID

        If locContainer.LoadFromSQL(locSQL, glbDataBaseODBC, 0, False) = True Then
            If locContainer.EOF = False Then
                RetornaNumeroProcesso = locContainer.Fields("nrProcesso").AsString
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the suspension row ID for a process ID and suspension code, or -1 when there is
    ''' none. Val makes non-numeric codes compare as 0.
    ''' </summary>
    Private Function ValidaSuspensaoProcesso(ByVal parIDProcesso As Integer, ByVal parcdSuspensao As String) As Integer

        Dim locSQL As String = "SELECT ID "
        Dim locContainer As New clsContainer

        ValidaSuspensaoProcesso = -1

        locSQL = locSQL & "  FROM PROCESSO_ADM_JUD_SUSPENSAO"
        locSQL = locSQL & " WHERE ID_PROCESSO = " & parIDProcesso
        locSQL = locSQL & "   AND CD_SUSPENSAO = " & Val(parcdSuspensao)

        If locContainer.LoadFromSQL(locSQL, glbDataBaseODBC, 0, False) = True Then
            If locContainer.EOF = False Then
                ValidaSuspensaoProcesso = locContainer.Fields("ID").AsInteger
            End If
        End If

    End Function

    ''' <summary>
    ''' Reverse of ValidaSuspensaoProcesso: gives the CD_SUSPENSAO text for a stored ID, or "" when
    ''' the row is missing.
    ''' </summary>
    Private Function RetornaNumeroSuspensaoProcesso(ByVal parID As Integer) As String

        Dim locSQL As String = "SELECT ID, CD_SUSPENSAO "
        Dim locContainer As New clsContainer

        RetornaNumeroSuspensaoProcesso = ""

        locSQL = locSQL & "  FROM PROCESSO_ADM_JUD_SUSPENSAO"
        locSQL = locSQL & " WHERE ID = " & parID

        If locContainer.LoadFromSQL(locSQL, glbDataBaseODBC, 0, False) = True Then
            If locContainer.EOF = False Then
                RetornaNumeroSuspensaoProcesso = locContainer.Fields("CD_SUSPENSAO").AsString
            End If
        End If

    End Function

    ''' <summary>
    ''' Picks the incidence for a new rubric. When both the custom and the eSocial classifications
    ''' are positive, an IT of 0, SETENTANOVE or CINQUENTAUM returns the eSocial value. For any
    ''' other IT, differing classifications return -1 as a conflict. Otherwise the eSocial value is
    ''' returned only if it equals the IT, else 0. Example: custom 11, eSocial 21 and another IT
    ''' gives -1; custom 11, eSocial 11 and IT 12 gives 0.
    ''' </summary>
    Private Function RubricaIncidenciaInclusao(ByVal parCampo As String, ByVal parIT As String, ByVal parIncidencia As Short) As Short

        Dim locIncidenciaEsocial As Short = 0
        Dim locIncidenciaProMin As Short = RubricaClassificaPersonalizada(parCampo)
        Dim locIncidenciaRetorno As Short = 0

        RubricaIncidenciaInclusao = 0
        Dim cpTipoIT As Integer = 0
        ' Text that is not a number leaves cpTipoIT at 0, which the Select treats like an
        ' unspecified IT.
        Short.TryParse(parIT, cpTipoIT)

        If locIncidenciaProMin > 0 Then
            locIncidenciaEsocial = glfclseSocialRubrica.RubricaClassificaIncidencia(parCampo, mskcdVerba.Text, parIncidencia)

            If locIncidenciaEsocial > 0 Then
                Select Case cpTipoIT
                    Case 0, enuTipoIT.SETENTANOVE, enuTipoIT.CINQUENTAUM
                        RubricaIncidenciaInclusao = locIncidenciaEsocial
                        Exit Function
                    Case Else
                        If locIncidenciaEsocial <> locIncidenciaProMin Then
                            RubricaIncidenciaInclusao = -1
                            Exit Function
                        End If
                End Select
            End If

        End If

        locIncidenciaEsocial = glfclseSocialRubrica.RubricaClassificaIncidencia(parCampo, CStr(mskcdVerba.Text), parIncidencia)

        If locIncidenciaEsocial = cpTipoIT Then
            RubricaIncidenciaInclusao = locIncidenciaEsocial
        End If


    End Function


    'CSS Consiste Categoria Social
    'CSSL Consiste Categoria Social Leave

    Sub cboCategoria_Leave()
        ' When focus moves to mskFormula, validation is skipped. A failed check sends focus back
        ' to the category combo on tab 0, and nothing is derived.
        Dim RetMsg As String = ""

        Try

            If Me.Form.ActiveControl6 Is mskFormula Then Exit Sub

            If Not supValidaCampo(cboCategoria) Then Exit Sub

            RetMsg = Consiste_Categoria(mskcdVerba.Text)

            If RetMsg <> "" Then
                supSMsgBox(RetMsg, vbCritical)
                supVoltaCampoComSSTab(picTabs, cboCategoria, 0)
                Exit Sub
            End If

            ' Items of the improper-payment restitution type must be in the "Desconto" category.
            If funValidaCategoriaDesconto(Val(mskcdVerba.Text)) = True Then
                If cboCategoria.Text <> "Desconto" Then
                    supVoltaCampoComSSTab(picTabs, cboCategoria, 0)
                    supSMsgBox("A Categoria deve ser Desconto para Verba de Tipo de Restituição de Pagamento Indevido.", vbCritical)
                    Exit Sub
                End If
            End If


            TipoProcessoNaoFormadora()


            ' The list position sets the rubric type: positions 0 and 3 give "1", 1 gives "2", 2
            ' gives "3" and any other gives "0".
            Select Case cboCategoria.ListIndex
                Case 0
                    mskTipo.Text = "1"
                Case 1
                    mskTipo.Text = "2"
                Case 2
                    mskTipo.Text = "3"
                Case 3
                    mskTipo.Text = "1"
                Case Else
                    mskTipo.Text = "0"
            End Select

            'Atualizando o Tipo da Rubrica para o do eSocial.
            mskTipo.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpRubr"), mskTipo.Text)

            ' The Tag was just set to the eSocial item ID for tpRubr, and the description is read
            ' from that ID, so the two assignments must stay in this order.
            mskTipo.Description = glfclseSocialValida.RetornaCampoitemDS(mskTipo.Tag)

            Mostra_Incidencia()

            'ADICIONAR TIPO NATUREZA
            Call AdicionarTipoNatureza()

            locFactoryTriggerTCE.Ler(locParametrosTCE)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moving between records with the navigation buttons, or an open print frame, skips validation
    ''' so leaving the field does not block navigation.
    ''' </summary>
    Sub cboextDecisao_Leave()

        Try
            'Validações para não entrar no leave.
            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            If fraImpressao.Visible Then Exit Sub

            If Not supValidaCampo(cboextDecisao) Then Exit Sub

            ' Once the combo is valid, its filled state is checked against tab 4.
            supCampoPreenchidoTab(cboextDecisao, picTabs, 4)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When focus moves to mskFormula, validation is skipped; a failed check returns focus to the
    ''' reference combo on tab 0.
    ''' </summary>
    Sub cboReferencia_Leave()

        Dim RetMsg As String = ""

        Try

            If Me.Form.ActiveControl6 Is mskFormula Then Exit Sub

            If Not supValidaCampo(cboReferencia) Then Exit Sub

            RetMsg = Consiste_Referencia(mskcdVerba.Text)

            If RetMsg <> "" Then
                supSMsgBox(RetMsg, vbCritical)
                supVoltaCampoComSSTab(picTabs, cboReferencia, 0)
                Exit Sub
            End If

            ' Positions 0 and 2 disable the proportional option; every other position enables it.
            If cboReferencia.ListIndex = 0 Or cboReferencia.ListIndex = 2 Then ' Pagamento Contracheque (Meia Parcela) /Férias
                trgProporcional.Enabled = False
            Else
                trgProporcional.Enabled = True
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
