' Handles part of an income-statement screen: clearing the form, setting the output mode before
' printing, picking employees and the base year, and writing statement rows to the company
' database. GeraComprovanteRendimento replaces any header stored for a company, person and base
' year and returns the new header ID, which the topic, subtopic and item inserts take as their
' CD_COMPROVANTERENDIMENTOS value. Every write method does nothing when the year typed in
' mskAnoBase is below 2014, and calls supRollback and leaves when its statement fails. The base
' year is held in both mskAnoBase.Text and locAnoBase, and cmdSeleciona_Click sets both from the
' same date. The year guards read the text box, while the header SQL reads locAnoBase.
Imports GP.Comum.clsComum.ModRotinasComuns
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.VB6FileManager
Imports SULibrary.VB6StringManager
Imports SULibrary.VB6DateTimeManager
Imports SULibrary.VB6ConvertManager
Imports SULibrary.VB6InformationManager
Imports SUControls
Imports VBLibrary

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Resets the form through InicializaObjetos and returns focus to the issue-date field. Any
    ''' error goes to supTrataErro with the VB Err object, not with the caught exception.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            'Limpa os campos e inicializa algumas variáveis
            InicializaObjetos()

            'Volta para o primeiro campo
            supVoltaCampo(mskDtEmissao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdGera_Click()
        Try
            'Não permite clique duplo
            sbbButtonBar.Enabled = False

            ' The two option buttons choose the output route: process 1 turns on the laser flag
            ' and process 2 turns on the web flag. Both flags are set here, just before
            ' sbbButtonBar_Imprime is called.
            If optProcessoi1.Value Then
                locGeraLaser = True
                locGeraWEB = False

            ElseIf optProcessoi2.Value Then
                locGeraWEB = True
                locGeraLaser = False

            Else
                ' When neither option is chosen, only the laser flag is cleared, and locGeraWEB
                ' keeps whatever value an earlier click left.
                locGeraLaser = False

            End If


            ' The button bar stays disabled for the whole print run. It is re-enabled only when
            ' this call returns without an exception, because the Catch branch does not touch it.
            sbbButtonBar_Imprime()

            'Libera a botoeira
            sbbButtonBar.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets locUtilizaTerceirosCP to vbTrue when the external-entity payments table holds at least
    ''' one payment dated in the base year. It is left at 0 otherwise, including when
    ''' AuditaBaseDados returns 0 or the query fails.
    ''' </summary>
    Private Sub LEITURAPAGAMENTOSIMPORTADOSCP()

        Dim rsAuxiliar As DAORecordset
        Dim ssSQL As String

        locUtilizaTerceirosCP = 0

        If AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS", "", "", 0) <> 0 Then

            ' The year comes from mskAnoBase through Val, so a blank or non-numeric entry becomes
            ' 0 and the filter turns into year(dtPagamento) = 0.
            ssSQL = "select * from ENTIDADEEXTERNAPAGAMENTOOUTROS" &
            " where year(dtPagamento) =" & CStr(Val(mskAnoBase.Text))
            ' The test passes when supCreateRecordset returns True (-1), since Not of that
            ' compares equal to 0. A False result skips the block and leaves the flag at 0.
            If (Not supCreateRecordset(ssSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsAuxiliar)) = 0 Then

                If Not rsAuxiliar.EOF Then
                    locUtilizaTerceirosCP = vbTrue
                End If
                rsAuxiliar.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the employee selection dialog preset to the whole base year. Dismissed employees are
    ''' included while the dismissed filter and the from/to date controls are set not to show.
    ''' Afterwards the year of the start date the user chose becomes the new base year.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            'Não será mostrado na tela de seleção (PONTO EXTENSÃO).
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' Builds the range from 01/01 to 31/12 of the current base year; for example,
            ' locAnoBase 2023 gives 01/01/2023 to 31/12/2023.
            dadosSelecaoFuncionario.dtDe = Format("01/01/" & CInt(locAnoBase), "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format("31/12/" & CInt(locAnoBase), "dd/mm/yyyy")
            Call frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Both the text box and locAnoBase are taken from dtDe as it comes back from
            ' frmSeleciona. A chosen start of 15/03/2022 makes the base year 2022, and the next
            ' two lines reset the range to 01/01/2022 through 31/12/2022.
            mskAnoBase.Text = CStr(Format(CDate(dadosSelecaoFuncionario.dtDe), "yyyy"))
            locAnoBase = CShort(Format(CDate(dadosSelecaoFuncionario.dtDe), "yyyy"))

            'Grava a data supondo que seja o ano que a que foi selecionada.
            dadosSelecaoFuncionario.dtDe = Format("01/01/" & CInt(locAnoBase), "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format("31/12/" & CInt(locAnoBase), "dd/mm/yyyy")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the statement header for ParEmpresa, ParPessoa and the base year in locAnoBase, and
    ''' returns the new header ID. It returns 0 when the year in mskAnoBase is below 2014 or the
    ''' first lookup fails. The lookup ignores the exercise and calendar years, so a rerun for the
    ''' same person and base year removes the earlier header and all its children before inserting.
    ''' </summary>
    Private Function GeraComprovanteRendimento(ParEmpresa As Short, ParPessoa As Integer, ParCPF As String, ParAnoExercicio As Short, ParAnoCalendario As Short) As Integer

        Dim rsTemp As DAORecordset

        GeraComprovanteRendimento = 0

        If Val(mskAnoBase.Text) < 2014 Then
            Exit Function
        End If

        ' A return of 0 from supCreateRecordset skips the whole body, so nothing is deleted or
        ' inserted and the result stays 0.
        If supCreateRecordset("SELECT ID FROM COMPROVANTERENDIMENTOS WHERE " &
                        "CD_EMPRESA = " & ParEmpresa & " AND " &
                        "CD_PESSOA = " & ParPessoa & " AND " &
                        "NR_ANOBASE = " & locAnoBase,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                        rsTemp) <> 0 Then

            ' The existing ID is kept as the result for now. It is replaced by the new header's ID
            ' once the insert succeeds.
            If Not rsTemp.EOF AndAlso Not IsNull(rsTemp.Fields("ID").Value) Then
                GeraComprovanteRendimento = rsTemp.Fields("ID").Value
            Else
                GeraComprovanteRendimento = 0
            End If


            'DELETA COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM
            If Not rsTemp.EOF Then

                ' Child rows are removed first (items, then subtopics, then topics) and the header
                ' last, all keyed on the same ID. This order leaves no child row holding the code
                ' of a removed header. Any failed delete calls supRollback and leaves the
                ' function.
                If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM WHERE" & _
                                      " CD_COMPROVANTERENDIMENTOS  = " & rsTemp.Fields("ID").Value, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.StoredProcedure, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                'DELETA COMPROVANTERENDIMENTOS_SUBTOPICOS
                If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE" &
                                      " CD_COMPROVANTERENDIMENTOS  = " & rsTemp.Fields("ID").Value, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.StoredProcedure, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                'DELETA COMPROVANTERENDIMENTOS_TOPICOS
                If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE" &
                                      " CD_COMPROVANTERENDIMENTOS  = " & rsTemp.Fields("ID").Value, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.StoredProcedure, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                'DELETA COMPROVANTERENDIMENTOS
                If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS WHERE" &
                                      " ID  = " & rsTemp.Fields("ID").Value, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.StoredProcedure, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

            End If

            'GRAVA EM COMPROVANTERENDIMENTOS
            If Not supCreateRecordset("INSERT INTO COMPROVANTERENDIMENTOS (" &
                                  " CD_EMPRESA," &
                                  " CD_PESSOA," &
                                  " NR_CPF," &
                                  " NR_ANOBASE," &
                                  " CD_MODELO_COMPROVANTERENDIMENTOS," &
                                  " NR_ANOEXERCICIO," &
                                  " NR_ANOCALENDARIO) VALUES (" &
                                  ParEmpresa & "," &
                                  ParPessoa & "," &
                                  """" & supDuplicaAspas(ParCPF) & """" & "," &
                                  locAnoBase & "," &
                                  BuscarModeloComprovanteRendimentos(ParAnoCalendario) & "," &
                                  ParAnoExercicio & "," &
                                  ParAnoCalendario & ")", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.StoredProcedure, glbPlataforma) Then
                ' Reached when the header insert fails. The new header takes NR_ANOBASE from
                ' locAnoBase and its model from BuscarModeloComprovanteRendimentos for
                ' ParAnoCalendario, which gives -1 when that lookup fails.
                supRollback()
                Exit Function

            Else
                'Pega código do comprovante
                If supCreateRecordset("SELECT ID FROM COMPROVANTERENDIMENTOS WHERE " &
                        "CD_EMPRESA = " & ParEmpresa & " AND " &
                        "CD_PESSOA = " & ParPessoa & " AND " &
                        "NR_ANOBASE = " & locAnoBase & " AND " &
                        "NR_ANOEXERCICIO = " & ParAnoExercicio & " AND " &
                        "NR_ANOCALENDARIO = " & ParAnoCalendario,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                        rsTemp) <> 0 Then

                    ' The new header is found again using all five key values it was written with.
                    ' Its ID becomes the result that the topic, subtopic and item writers take as
                    ' ParCdCompRendimentos.
                    GeraComprovanteRendimento = rsTemp.Fields("ID").Value

                End If

            End If

        End If


    End Function

    ''' <summary>
    ''' Writes one topic row under header ParCdCompRendimentos. The description and all four values
    ''' are sent as text, each passed through supDuplicaAspas and wrapped in double quotes, so
    ''' amounts must arrive already formatted as strings.
    ''' </summary>
    Private Sub GeraComprovateRendimentoTopicos(ParCdCompRendimentos As Integer,
                                                ParNrTopicoCompRendimentos As Short,
                                                ParDsTopicoCompRendimentos As String,
                                                ParVlTopico1CompRendimentos As String,
                                                ParVlTopico2CompRendimentos As String,
                                                ParVlTopico3CompRendimentos As String,
                                                ParVlTopico4CompRendimentos As String)

        If Val(mskAnoBase.Text) < 2014 Then
            Exit Sub
        End If

        If Not supCreateRecordset("INSERT INTO COMPROVANTERENDIMENTOS_TOPICOS (" &
                              " CD_COMPROVANTERENDIMENTOS," &
                              " NR_TOPICO_COMPROVANTERENDIMENTOS," &
                              " DS_TOPICO_COMPROVANTERENDIMENTOS," &
                              " VL_TOPICO1_COMPROVANTERENDIMENTOS," &
                              " VL_TOPICO2_COMPROVANTERENDIMENTOS," &
                              " VL_TOPICO3_COMPROVANTERENDIMENTOS," &
                              " VL_TOPICO4_COMPROVANTERENDIMENTOS) VALUES (" &
                              ParCdCompRendimentos & "," &
                              ParNrTopicoCompRendimentos & "," &
                              """" & supDuplicaAspas(ParDsTopicoCompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlTopico1CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlTopico2CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlTopico3CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlTopico4CompRendimentos) & """" & ")", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.StoredProcedure, glbPlataforma) Then
            ' On failure no row is written and supRollback is called. The caller gets no signal,
            ' because this is a Sub.
            supRollback()
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Overwrites the second and third values of one topic row. The WHERE clause matches the topic
    ''' row's own ID, not the header code, and only when that row is topic number 6, so the ID of
    ''' any other topic changes nothing.
    ''' </summary>
    Private Sub AtualizaRRAComprovateRendimentoTopicos(ParIDCompRendimentos As Integer, ParVlTopico2CompRendimentos As String, ParVlTopico3CompRendimentos As String)

        If Val(mskAnoBase.Text) < 2014 Then
            Exit Sub
        End If

        If Not supCreateRecordset("UPDATE COMPROVANTERENDIMENTOS_TOPICOS SET " &
                              " VL_TOPICO2_COMPROVANTERENDIMENTOS = """ & supDuplicaAspas(ParVlTopico2CompRendimentos) & """" &
                              ", VL_TOPICO3_COMPROVANTERENDIMENTOS = """ & supDuplicaAspas(ParVlTopico3CompRendimentos) & """" &
                              " WHERE " &
                              " ID = " & ParIDCompRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = 6", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.StoredProcedure, glbPlataforma) Then
            supRollback()
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Writes one item row beneath a subtopic. The item is tied to its subtopic only through the
    ''' header code, topic number and subtopic number it is given, so these must match a row written
    ''' by GeraComprovateRendimentoSubTopicos.
    ''' </summary>
    Private Sub GeraComprovateRendimentoSubTopicosItem(ParCdCompRendimentos As Integer,
                                                ParNrTopicoCompRendimentos As Short,
                                                ParNrSubTopicoCompRendimentos As Short,
                                                ParDsSubTopicoCompRendimentos As String,
                                                ParVlSubTopico1CompRendimentos As String,
                                                ParVlSubTopico2CompRendimentos As String,
                                                ParVlSubTopico3CompRendimentos As String,
                                                ParVlSubTopico4CompRendimentos As String)

        If Val(mskAnoBase.Text) < 2014 Then
            Exit Sub
        End If


        'GRAVA EM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM
        If Not supCreateRecordset("          INSERT INTO COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM" &
                                   "       (CD_COMPROVANTERENDIMENTOS" &
                                    "        ,NR_TOPICO_COMPROVANTERENDIMENTOS" &
                                    "        ,NR_SUBTOPICO_COMPROVANTERENDIMENTOS" &
                                    "        ,DS_ITEMSUBTOPICO_COMPROVANTERENDIMENTOS_ITEM" &
                                    "        ,VL_ITEMSUBTOPICO1_COMPROVANTERENDIMENTOS" &
                                    "        ,VL_ITEMSUBTOPICO2_COMPROVANTERENDIMENTOS" &
                                    "        ,VL_ITEMSUBTOPICO3_COMPROVANTERENDIMENTOS" &
                                    "        ,VL_ITEMSUBTOPICO4_COMPROVANTERENDIMENTOS)" &
                                    "    VALUES (" &
                              ParCdCompRendimentos & "," &
                              ParNrTopicoCompRendimentos & "," &
                              ParNrSubTopicoCompRendimentos & "," &
                              """" & supDuplicaAspas(ParDsSubTopicoCompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico1CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico2CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico3CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico4CompRendimentos) & """" & ")", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.StoredProcedure, glbPlataforma) Then
            supRollback()
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Writes one subtopic row under a topic, keyed by header code, topic number and subtopic
    ''' number. Its description and four values are sent as quoted text, as in the topic row.
    ''' </summary>
    Private Sub GeraComprovateRendimentoSubTopicos(ParCdCompRendimentos As Integer,
                                                ParNrTopicoCompRendimentos As Short,
                                                ParNrSubTopicoCompRendimentos As Short,
                                                ParDsSubTopicoCompRendimentos As String,
                                                ParVlSubTopico1CompRendimentos As String,
                                                ParVlSubTopico2CompRendimentos As String,
                                                ParVlSubTopico3CompRendimentos As String,
                                                ParVlSubTopico4CompRendimentos As String)

        If Val(mskAnoBase.Text) < 2014 Then
            Exit Sub
        End If


        'GRAVA EM COMPROVANTERENDIMENTOS_SUBTOPICOS
        If Not supCreateRecordset("INSERT INTO COMPROVANTERENDIMENTOS_SUBTOPICOS (" &
                              " CD_COMPROVANTERENDIMENTOS," &
                              " NR_TOPICO_COMPROVANTERENDIMENTOS," &
                              " NR_SUBTOPICO_COMPROVANTERENDIMENTOS," &
                              " DS_SUBTOPICO_COMPROVANTERENDIMENTOS," &
                              " VL_SUBTOPICO1_COMPROVANTERENDIMENTOS," &
                              " VL_SUBTOPICO2_COMPROVANTERENDIMENTOS," &
                              " VL_SUBTOPICO3_COMPROVANTERENDIMENTOS," &
                              " VL_SUBTOPICO4_COMPROVANTERENDIMENTOS) VALUES (" &
                              ParCdCompRendimentos & "," &
                              ParNrTopicoCompRendimentos & "," &
                              ParNrSubTopicoCompRendimentos & "," &
                              """" & supDuplicaAspas(ParDsSubTopicoCompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico1CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico2CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico3CompRendimentos) & """" & "," &
                              """" & supDuplicaAspas(ParVlSubTopico4CompRendimentos) & """" & ")", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.StoredProcedure, glbPlataforma) Then
            supRollback()
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Returns the ID of a model for the given year that has a model document stored, taking the
    ''' highest ID when several qualify. A result of -1 means the query itself failed, and
    ''' GeraComprovanteRendimento then writes that -1 into the header's model column.
    ''' </summary>
    Private Function BuscarModeloComprovanteRendimentos(ParAnoComprovanteRendimento As Short) As Integer

        Dim ssSQL As String
        Dim rsBusca As DAORecordset

        ssSQL = "SELECT MAX(ID) ID FROM COMPROVANTERENDIMENTOS_MODELOS" &
                         " WHERE NR_ANO_COMPROVANTERENDIMENTOS = " & ParAnoComprovanteRendimento &
                         " AND MD_MODELO_COMPROVANTERENDIMENTOS IS NOT NULL"

        BuscarModeloComprovanteRendimentos = -1

        ' A failed query calls supRollback and leaves the result at the -1 set above.
        If Not supCreateRecordset(ssSQL, 0, _
                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                           TipoRecordset.Snapshot, _
                           glbPlataforma, rsBusca) Then
            supRollback()
            Exit Function
        End If

        If Not rsBusca.EOF Then
            BuscarModeloComprovanteRendimentos = rsBusca.Fields("ID").Value
        End If
        ' The recordset is closed and released once its single value has been read.
        rsBusca.Close()
        rsBusca = Nothing

    End Function

End Class
