' Writes yearly DIRF value rows and supports the screen that chooses which DIRF topics to update.
' TestaTransferencia reads the current snpFunc employee's transfer history and sets glfInTransfer
' and glfDtInicio, so it must run before GravaDirf: a result of "T" makes GravaDirf skip its
' insert. GravaDirf builds an INSERT into the DirfValor table for the base year, using one of
' several module-level 13-entry arrays, and it shapes the statement by glfAnoBase. The lstSelecao
' handlers keep topic 4.7 linked to topics 3.1 and 5.1 and keep chkTodos matching the list. The
' remaining routines load lookup arrays, read the database version, and set locErroAcesso before
' other company databases are opened.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrAtualizacaoRotinasDirf


    Inherits SULibrary.SUControlador


    ' VARIAVEIS GLOBAIS DE FORMULARIO - PASSAGEM DE PARAMETRO PARA JANELAS ||     Inicio

    ' VARIAVEIS GLOBAIS DE FORMULARIO  - PASSAGEM DE PARAMETRO PARA JANELAS ||     Fim


    ' OBJETOS DE DADOS

    ' OBJETOS DE CONTROLE DO FORMULÁRIO

    Private Sub GravaDirf(ByVal pTopico As Short, ByVal pSubTopico As Short, ByVal PVerba As Short, Optional ByVal pcdTipoRegistro As String = "", Optional ByVal parCdBeneficiario As Short = 0)
        '-------- Atualiza valores de DIRFVALOR ------------------     
        ' Verificar se é necessário atualizar a Dirf.Se a Rotina de atualização for Transferência, essa atualização não deverá ocorrer.


        If Not glfInTransfer.Value = "T" Then

            ' Builds a single INSERT by concatenation: three employee keys, topic, subtopic,
            ' verba, 13 month values, InControle, and then optional columns that depend on the
            ' year. The month values come from one array, chosen by PVerba.
            Dim Sql As String
            ' The table name ends with the base year, so glfAnoBase 2015 targets DirfValor2015;
            ' that table must already exist in the company database.
            Sql = "INSERT INTO DirfValor" & glfAnoBase & "("
            Sql = Sql & "cdMatricula,"
            Sql = Sql & "sqContrato,"
            Sql = Sql & "CdPessoa,"
            Sql = Sql & "CdTopico,"
            Sql = Sql & "CdSubTopico,"
            Sql = Sql & "CdVerba,"
            Sql = Sql & "VlMes1,"
            Sql = Sql & "VlMes2,"
            Sql = Sql & "VlMes3,"
            Sql = Sql & "VlMes4,"
            Sql = Sql & "VlMes5,"
            Sql = Sql & "VlMes6,"
            Sql = Sql & "VlMes7,"
            Sql = Sql & "VlMes8,"
            Sql = Sql & "VlMes9,"
            Sql = Sql & "VlMes10,"
            Sql = Sql & "VlMes11,"
            Sql = Sql & "VlMes12,"
            Sql = Sql & "VlMes13,"
            Sql = Sql & "InControle"
            ' The optional columns follow year thresholds: cdTipoRegistro from 2010 and
            ' cdBeneficiario from 2016. The same tests near the end add the matching values. For
            ' example, 2012 adds only cdTipoRegistro, and 2016 adds both. Keep both pairs of tests
            ' in step, or the column and value counts will differ.
            If glfAnoBase >= 2010 Then
                Sql = Sql & ", cdTipoRegistro"
            End If
            If glfAnoBase >= 2016 Then
                Sql = Sql & ", cdBeneficiario"
            End If
            Sql = Sql & ") VALUES ( "

            ' The keys of the current snpFunc row are inserted without quotes, so they are written
            ' as numeric literals.
            Sql = Sql & snpFunc("cdMatricula").Value
            Sql &= "," & snpFunc("sqContrato").Value
            Sql &= "," & snpFunc("cdPessoa").Value

            Sql = Sql & "," & pTopico
            Sql = Sql & "," & pSubTopico
            Sql = Sql & "," & PVerba
            ' Verba 0 takes its values from LocVLMes, entries 1 to 13, which fill VlMes1 to
            ' VlMes13. Topic 5 subtopic 1 keeps negative amounts. Every other topic raises a
            ' negative to zero, so LocVLMes(3) = -150.25 is written as 0.
            If PVerba = 0 Then
                If pTopico = 5 And pSubTopico = 1 Then
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(1))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(2))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(3))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(4))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(5))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(6))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(7))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(8))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(9))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(10))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(11))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(12))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMes(13))
                Else
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(1) < 0, 0, LocVLMes(1)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(2) < 0, 0, LocVLMes(2)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(3) < 0, 0, LocVLMes(3)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(4) < 0, 0, LocVLMes(4)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(5) < 0, 0, LocVLMes(5)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(6) < 0, 0, LocVLMes(6)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(7) < 0, 0, LocVLMes(7)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(8) < 0, 0, LocVLMes(8)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(9) < 0, 0, LocVLMes(9)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(10) < 0, 0, LocVLMes(10)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(11) < 0, 0, LocVLMes(11)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(12) < 0, 0, LocVLMes(12)))
                    Sql = Sql & "," & supConverteNumeroFormatoAmericano(If(LocVLMes(13) < 0, 0, LocVLMes(13)))
                End If
            End If
            ' These tests are separate If blocks, not ElseIf, but PVerba holds one value, so at
            ' most one block appends values. 1299, 1158 and 1197 each read their own array, with
            ' no clamping of negatives.
            If PVerba = 1299 Then
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(1))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(2))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(3))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(4))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(5))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(6))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(7))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(8))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(9))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(10))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(11))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(12))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1299(13))

            End If
            If PVerba = 1158 Then
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(1))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(2))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(3))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(4))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(5))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(6))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(7))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(8))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(9))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(10))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(11))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(12))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1158(13))
            End If

            If PVerba = 1197 Then
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(1))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(2))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(3))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(4))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(5))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(6))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(7))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(8))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(9))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(10))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(11))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(12))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(locVl1197(13))
            End If

            ' Verba 1000 takes its month values from LocVLMesTopico47, not from LocVLMes.
            If PVerba = 1000 Then
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(1))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(2))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(3))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(4))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(5))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(6))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(7))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(8))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(9))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(10))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(11))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(12))
                Sql = Sql & "," & supConverteNumeroFormatoAmericano(LocVLMesTopico47(13))
            End If

            ' Every row written here starts with InControle set to 0.
            Sql = Sql & ",0"
            If glfAnoBase >= 2010 Then
                ' Single quotes are doubled so that a quote inside pcdTipoRegistro does not end
                ' the SQL string literal. An empty pcdTipoRegistro, the default, gives ''.
                Sql = Sql & ",'" & Replace(pcdTipoRegistro, "'", "''") & "'"
            End If
            If glfAnoBase >= 2016 Then
                ' parCdBeneficiario defaults to 0 when the caller does not pass it.
                Sql = Sql & ", " & parCdBeneficiario
            End If
            Sql = Sql & ")"

            ' Runs as an action statement against the company database. glfContador2 goes up once
            ' for each INSERT that is executed, and the return value of supCreateRecordset is not
            ' checked.
            supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecutaSQL, glbPlataforma)
            glfContador2 = glfContador2 + 1
        End If
    End Sub
    ''' <summary>
    ''' Keeps dependent topics selected. LocControleIndice holds list positions: entry 1 is the 3.1
    ''' item, entry 2 the 5.1 item and entry 3 the 4.7 item. Entry 4 is another item that also
    ''' requires 3.1. The array must be filled with valid positions before the list can be clicked.
    ''' </summary>
    Public Sub lstSelecao_Click()

        Try
            ' Reacts only when lstSelecao is the active control, so selection changes made while
            ' another control is active do not start the cascade.
            If Form.ActiveControl6 Is lstSelecao Then
                If LocControleIndice(3) = lstSelecao.ListIndex Then
                    ' Checks the label prefix as well as the position, so the cascade fires only
                    ' when the clicked item really reads "4.7" and is now selected.
                    If lstSelecao.Selected(lstSelecao.ListIndex) And Left(lstSelecao.Text, 3) = "4.7" Then
                        If Left(lstSelecao.List(LocControleIndice(1)), 3) = "3.1" Then
                            lstSelecao.Selected(LocControleIndice(1)) = True
                        End If
                        If Left(lstSelecao.List(LocControleIndice(2)), 3) = "5.1" Then
                            lstSelecao.Selected(LocControleIndice(2)) = True
                        End If
                        ' The warning appears only when chkTodos is unchecked; with every item
                        ' already selected, 3.1 and 5.1 are already included.
                        If chkTodos.Value = 0 Then
                            supSMsgBox("O tópico 4.7 está relacionado aos tópicos 3.1 e 5.1, que também serão atualizados!", vbExclamation)
                        End If
                    End If
                ElseIf LocControleIndice(1) = lstSelecao.ListIndex Then
                    ' Clicking 3.1 cannot leave it deselected while 4.7 or the entry-4 item is
                    ' selected, because the code selects it again at once.
                    If lstSelecao.Selected(LocControleIndice(3)) Then
                        lstSelecao.Selected(LocControleIndice(1)) = True
                    End If
                    If lstSelecao.Selected(LocControleIndice(4)) Then
                        lstSelecao.Selected(LocControleIndice(1)) = True
                    End If
                ElseIf LocControleIndice(2) = lstSelecao.ListIndex Then
                    ' In the same way, 5.1 stays selected as long as 4.7 is selected.
                    If lstSelecao.Selected(LocControleIndice(3)) Then
                        lstSelecao.Selected(LocControleIndice(2)) = True
                    End If
                ElseIf LocControleIndice(4) = lstSelecao.ListIndex Then
                    ' Selecting the entry-4 item also selects 3.1, which it depends on.
                    If lstSelecao.Selected(lstSelecao.ListIndex) Then
                        lstSelecao.Selected(LocControleIndice(1)) = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors go to supTrataErro through the legacy Err object, not through ex.
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking toggles everything. When chkTodos is 1, every item is cleared and chkTodos
    ''' becomes 0. Otherwise every item is selected and chkTodos becomes 1.
    ''' </summary>
    Public Sub lstSelecao_DblClick()

        Try
            If chkTodos.Value = 1 Then
                chkTodos.Value = 0
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = False
                Next
            Else
                chkTodos.Value = 1
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub lstSelecao_Leave()

        Dim locSelecionado As Short
        Try
            ' If field validation fails, chkTodos is left as it was.
            If Not supValidaCampo(lstSelecao) Then Exit Sub

            locSelecionado = 0
            For x = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(x) Then
                    locSelecionado = locSelecionado + 1
                End If
            Next
            ' chkTodos is checked only when every item is selected. An empty list gives 0 = 0, so
            ' chkTodos becomes checked.
            If locSelecionado = lstSelecao.ListCount Then
                chkTodos.Value = 1
            Else
                chkTodos.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills locArrayCategoria so that a verba's category can be looked up directly by its code.
    ''' </summary>
    Private Sub MontaArrayCategoria()

        ' Montar Array com as categorias.

        Dim lsnpDirf As DAORecordset

        Const Sql As String = " SELECT cdverba, tpCategoria FROM Verba "

        Try
            'Cria Snapshot com as informações
            supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpDirf)

            ' The array covers positions 0 to 10000 and is indexed by cdVerba, so every code in
            ' Verba must fall in that range. Positions with no matching verba are not assigned.
            VB6ArrayMethods.Redim6(locArrayCategoria, 0, 10000)

            Do While Not lsnpDirf.EOF

                locArrayCategoria(CInt(lsnpDirf("cdVerba").Value)).Value = lsnpDirf("TpCategoria").Value
                lsnpDirf.MoveNext()
            Loop

        Finally
            If lsnpDirf IsNot Nothing Then
                lsnpDirf.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Builds locArraySubTopico as a set of the topic and subtopic pairs that have verbas for the
    ''' year in snpTopico.DtAnoBase; each pair found is marked "S".
    ''' </summary>
    Private Sub MontaArraySubTopico()

        '  Montar Array com as SubTópicos.

        Dim lsnpDirfVerbaTopico As DAORecordset
        Dim Sql As String

        Try
            ' Before 2010 only DirfVerbaTopico is read. From 2010 the query joins DirfTopico on
            ' year, topic and subtopic, so only pairs that also exist there are marked. The
            ' cdTipoRegistro it returns is not stored.
            If glfAnoBase < 2010 Then


                Sql = "SELECT distinct cdTopico, cdsubTopico" & vbNewLine & _
                      "FROM DirfVerbaTopico" & vbNewLine & _
                      "WHERE dtAnoBase = {0}"

                Sql = String.Format(Sql, snpTopico("DtAnoBase").Value)

                'Cria Snapshot com as informações
                supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpDirfVerbaTopico)

                ' Positions 0 to 100 are enough for the keys of years before 2010; later years use
                ' 0 to 999.
                VB6ArrayMethods.Redim6(locArraySubTopico, 0, 100)
            Else
                Sql = "SELECT distinct DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdsubTopico, DirfTopico.cdTipoREgistro" & vbNewLine & _
                  "FROM DirfVerbaTopico, DirfTopico" & vbNewLine & _
                  "WHERE DirfVerbaTopico.dtAnoBase = {0}" & vbNewLine & _
                    "AND DirfVerbaTopico.dtAnoBase = DirfTopico.DtAnoBase" & vbNewLine & _
                    "AND DirfVerbaTopico.cdTopico = DirfTopico.cdTopico" & vbNewLine & _
                    "AND DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico"

                Sql = String.Format(Sql, snpTopico("DtAnoBase").Value)

                'Cria Snapshot com as informações
                supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpDirfVerbaTopico)

                VB6ArrayMethods.Redim6(locArraySubTopico, 0, 999)


            End If

            Do While Not lsnpDirfVerbaTopico.EOF
                ' The key joins the two codes as text and then converts the result to a number.
                ' For example, topic 4, subtopic 7 gives "47", so position 47; topic 12, subtopic
                ' 3 gives 123.
                locArraySubTopico(CInt(lsnpDirfVerbaTopico("cdTopico").Value & lsnpDirfVerbaTopico("cdSubTopico").Value)).Value = "S"
                lsnpDirfVerbaTopico.MoveNext()
            Loop

        Finally
            If lsnpDirfVerbaTopico IsNot Nothing Then
                lsnpDirfVerbaTopico.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the nrVersao of the first VersaoBanco row, or -1 when the query fails, the table is
    ''' empty or the value is null.
    ''' </summary>
    Private Function RetornaVersao() As Integer

        ' Because of On Error Resume Next, an error in CInt skips that assignment, and the result
        ' stays -1.
        On Error Resume Next


        Dim lsnpVersao As DAORecordset
        Dim Sql As String

        RetornaVersao = -1
        Sql = "SELECT * " & _
            "FROM VersaoBanco"

        'Cria Snapshot com as informações
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpVersao) Then Exit Function

        If Not lsnpVersao.EOF Then

            If IsNull(lsnpVersao("nrVersao").Value) Then
                RetornaVersao = -1
            Else
                RetornaVersao = CInt(lsnpVersao("nrVersao").Value)
            End If

        End If
        lsnpVersao.Close()

    End Function

    ''' <summary>
    ''' Sets up the reference period for the current employee. It resets the period to the base
    ''' year, then checks that year's transfers to other companies and may mark the employee "T" or
    ''' move the start date.
    ''' </summary>
    Private Sub TestaTransferencia()
        '------- Se a pessoa foi transferida no ano seguinte. Aqui deverá ser verificado o nome do arquivo para \ 
        ' ser gerada a rotina correta.
        Dim lsnpTransf As DAORecordset
        Dim Sql As String

        Try
            ' Formats the period as dd/mm/yyyy; base year 2015 gives 01/01/2015 to 31/12/2015.
            glfDtInicio = VB6Methods.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)                                    'Definir Dia Inicial do Ano referência
            glfDtFim = VB6Methods.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)                                       'Definir Dia Final do Ano referência
            ' Cleared on every call so that a value from the previous employee does not reach
            ' GravaDirf.
            glfInTransfer.Value = ""                                                                                       'limpará o contrôle para validação posterior

            ' Selects only transfers dated in the base year, to a company other than glbCdEmpresa,
            ' with type "E". The type uses double quotes as the SQL string delimiter.
            Sql = "SELECT  DtTransferencia, inTransferencia, InServico " & _
                  " FROM HistoricoLotacao " & _
                  " WHERE HistoricoLotacao.cdmatricula = " & snpFunc("cdMatricula").Value & _
                  " AND HistoricoLotacao.sqContrato = " & snpFunc("sqContrato").Value & _
                  " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB6Methods.CDate6(glfDtInicio)) & _
                  " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa & _
                  " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)           'Servidor Cedido


            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpTransf) Then Exit Sub

            Do While Not lsnpTransf.EOF
                ' Rows with InServico "A" are ignored. Otherwise glfInTransfer takes the row's
                ' inTransferencia, so when no early exit happens, the last such row decides the
                ' value.
                If lsnpTransf("InServico").Value <> "A" Then
                    glfInTransfer.Value = lsnpTransf("inTransferencia").Value
                    If lsnpTransf("inTransferencia").Value = "D" Then      ' Saiu Cliente
                        'Se o ano referência for MAIOR que o ano da Saída.
                        If Year(VB6Methods.CDate6(glfDtInicio)) >= Year(VB6Methods.CDate6(lsnpTransf("DtTransferencia").Value)) AndAlso _
                           Year(VB6Methods.CDate6(glfDtInicio)) > Year(VB6Methods.CDate6(lsnpTransf("DtTransferencia").Value)) _
                        Then

                            ' Setting "T" and leaving at once makes GravaDirf skip the insert for
                            ' this employee.
                            lsnpTransf.Close()
                            glfInTransfer.Value = "T"

                            Exit Sub


                        End If
                    ElseIf lsnpTransf("inTransferencia").Value = "O" Then  ' Entrou Cliente
                        'Se o ano referência for MENOR ou IGUAL ao ano da Entrada.
                        If Year(VB6Methods.CDate6(glfDtInicio)) <= Year(VB6Methods.CDate6(lsnpTransf("DtTransferencia").Value)) Then

                            ' An entry year after the base year marks "T". An entry in the base
                            ' year itself keeps the flag and moves the period start.
                            If Year(VB6Methods.CDate6(glfDtInicio)) < Year(VB6Methods.CDate6(lsnpTransf("DtTransferencia").Value)) Then
                                lsnpTransf.Close()
                                glfInTransfer.Value = "T"
                                Exit Sub
                            End If

                            ' For an entry on 15/06/2015 with base year 2015, glfDtInicio becomes
                            ' 15/06/2015 and glfDtFim stays 31/12/2015.
                            glfDtInicio = VB6Methods.Format6(lsnpTransf("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
                        End If
                    End If
                End If
                lsnpTransf.MoveNext()
            Loop

        Finally
            If lsnpTransf IsNot Nothing Then
                lsnpTransf.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Looks up LoccdEmpresa in RolEmpresas through glbDatabase, not the company database, and
    ''' opens the other company databases only when a row is found.
    ''' </summary>
    Private Sub VerificaAcessoEmpresa()
        '--------------- VERIFICA SE O USUARIO LOGADO POSSUI ACESSO A EMPRESA DESEJADA ---------------

        Dim lsnpEmpresa As DAORecordset

        Try
            ' If the query itself fails, the routine returns before resetting locErroAcesso, so
            ' the flag keeps whatever value it had before.
            If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf &
                                          "FROM RolEmpresas" & vbCrLf &
                                          "WHERE CdEmpresa = {0}", LoccdEmpresa), 0,
                                   glbDatabase, glbDataBaseODBC,
                                   TipoRecordset.snpSomenteLeitura, glbPlataforma, lsnpEmpresa) Then Exit Sub

            locErroAcesso = False
            ' An empty result means access is denied: the user sees a message, locErroAcesso
            ' becomes True, and AbreBancoOutrasEmpresas is not called.
            If lsnpEmpresa.EOF Then
                supSMsgBox("Acesso negado à empresa " & LoccdEmpresa & ".", vbExclamation)
                lsnpEmpresa.Close()
                locErroAcesso = True
                Exit Sub
            End If

            AbreBancoOutrasEmpresas()

        Finally
            If lsnpEmpresa IsNot Nothing Then
                lsnpEmpresa.Close()
            End If
        End Try

    End Sub

End Class
