' Copies the product code typed on the form into the matching project/activity row of two PPA
' tables, PPADefinicaoProjAtividade first and then PPAProjetoAtividade. For each table, a select
' on PPA key, version, destination and project/activity code checks that the row exists, and only
' then is an update sent. Both statements are built in the global glbSQL from the mask controls,
' so those masks must hold the current record's keys when the procedure runs. Any runtime error
' jumps to a handler that shows a translated message.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    Public WithEvents fraAcoes As SUControls.SUFrame
    Public WithEvents cboVinculadoFundef As SUControls.SUComboBox
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents mskcdProjAtividade As SUControls.SUMask
    Public WithEvents SpncdDestino As VBLibrary.VB6UpDown
    Public WithEvents txtdsObjetivo As SUControls.SUMask
    Public WithEvents mskcdSubProjeto As SUControls.SUMask
    Public WithEvents txtdsProjAtividade As SUControls.SUMask
    Public WithEvents mskcdProduto As SUControls.SUMask
    Public WithEvents mskcdDestino As SUControls.SUMask
    Public WithEvents txtdsDetalhamento As SUControls.SUMask
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents lblVinculadoFundef As SUControls.SULabel
    Public WithEvents lblUnidade As SUControls.SULabel
    Public WithEvents lbldaProjAtividade As SUControls.SULabel
    Public WithEvents lbldsDestino As SUControls.SULabel
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents fraSituacao As SUControls.SUFrame
    Public WithEvents txtfoco As SUControls.SUTextBox
    Public WithEvents lblOperacao As SUControls.SULabel
    Public WithEvents fraPPA As SUControls.SUFrame
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ''' <summary>
    ''' Both tables get the same exists-then-update treatment, and the definition table always comes
    ''' first.
    ''' </summary>
    Private Sub subAtualizaProjAtividade()

        Dim rsTemp As DAORecordset

        On Error GoTo TrataErro

        glbSQL = "Select cdProduto from PPADefinicaoProjAtividade"
        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
        ' Val reads digits up to the first non-numeric character, so "12-" gives 12 and an empty
        ' mask gives 0.
        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
        glbSQL = glbSQL & " And cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        ' If the select fails, the procedure returns at once and the second table is not touched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rsTemp) Then Exit Sub
        ' At EOF no row has these keys, so nothing is updated and no row is inserted.
        If Not rsTemp.EOF Then
            glbSQL = " Update PPADefinicaoProjAtividade"
            glbSQL = glbSQL & " Set cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " And cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            ' The update repeats the select's four key conditions, so it changes only the row just
            ' found.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, db_denyWrite, glbPlataforma) Then Exit Sub
        End If
        ' The recordset is closed before it is reused for the second table's select.
        rsTemp.Close()

        ' This runs even when the definition table had no matching row.
        glbSQL = "Select cdProduto from PPAProjetoAtividade"
        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
        glbSQL = glbSQL & " And cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rsTemp) Then Exit Sub
        If Not rsTemp.EOF Then
            glbSQL = " Update PPAProjetoAtividade"
            glbSQL = glbSQL & " Set cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " And cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, db_denyWrite, glbPlataforma) Then Exit Sub
        End If
        rsTemp.Close()

        Exit Sub

TrataErro:
        ' The error is passed to supRetornaErroTraduzido and shown with style 16.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

End Class
