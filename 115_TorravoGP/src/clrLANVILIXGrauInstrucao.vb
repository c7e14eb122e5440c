' Lets the user pick an event, lists every occurrence of that event in a grid, and records an
' education level for each occurrence in LANVILIX_GRAU_INSTRUCAO. Choosing the event, by typing
' its code or through the lookup button, locks the code field and calls
' CarregaRegitrosEventoOcorrencia. That method fills locArray from EventoOcorrencia and reads any
' saved level through BuscaValorIntrucaoTC. The grid reads and writes locArray through its Fetch
' and CellValidate events. Saving and deleting both work on the whole event inside one
' transaction: every row of the event is deleted, and saving then reinserts one row per
' occurrence.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Holds the event chosen on screen and one row per occurrence of it, so each occurrence can be
''' given an education level that is saved to LANVILIX_GRAU_INSTRUCAO.
''' </summary>
Public Class clrLANVILIXGrauInstrucao
    Inherits SULibrary.SUControlador
#Region "Atributos"
    ''' <summary>
    ''' Code of the selected event. It is converted implicitly from the mask text and used in every
    ''' SQL statement of this class.
    ''' </summary>
    Dim cdEvento As Short
    ''' <summary>
    ''' Grid backing store: campo1 holds the occurrence code, campo2 its description and campo3 the
    ''' level code as text. Index 0 is always left as an empty placeholder, so real rows start at 1.
    ''' </summary>
    Dim locArray() As typQualquer
#End Region

#Region "Controles"

    Public WithEvents mskcdEvento As SUControls.ISUMask
    Public WithEvents lbldsEvento As SUControls.ISULabel

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Grid with three columns: occurrence code, description, and the level picked from the value
    ''' list that CarregaComboBox fills.
    ''' </summary>
    Public WithEvents trgVinculo As SUControls.ISUGrid

#End Region
#Region "Controle de Eventos"
    ''' <summary>
    ''' Validates the typed event code, shows its description and nature, then locks the field and
    ''' loads the occurrences.
    ''' </summary>
    Public Sub mskcdEvento_Leave()
        Try
            If Not supValidaCampo(Me.mskcdEvento) Then Exit Sub
            'Verifica se o valor no campo código é válido
            If Not supCampoPreenchido(mskcdEvento) Then
                supVoltaCampo(mskcdEvento)
                Exit Sub
            End If

            ' ProcuraEvento returns the event nature, or empty when the event does not exist. The
            ' description is read afterwards through supRetiraRetorno.
            glbItemSelect = ProcuraEvento(Val(mskcdEvento.Text))
            ' This assignment happens before the existence check, so cdEvento already holds the
            ' typed code even when the event is rejected.
            cdEvento = mskcdEvento.Text
            If glbItemSelect = "" Then
                supSMsgBox("Evento não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdEvento)
                Exit Sub
            Else
                lbldsEvento.Caption = Trim(supRetiraRetorno())
                ' For example, description "X" with nature "P" becomes "X (Pessoal) - P". Any
                ' other nature is shown as "Contratual".
                lbldsEvento.Caption = lbldsEvento.Caption & " (" & If(glbItemSelect = "P", "Pessoal", "Contratual") & ") - " & glbItemSelect
            End If
            ' Locking the code keeps cdEvento and the loaded rows in step until Limpa_form unlocks
            ' the field.
            mskcdEvento.Enabled = False
            lbldsEvento.Enabled = False
            CarregaRegitrosEventoOcorrencia()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every level saved for the event, then reloads the grid so each
    ''' occurrence appears with an empty level.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If supFMsgBox("Confirma a exclusão ?", vbQuestion Or vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            Dim locsql As String
            locsql = "DELETE LANVILIX_GRAU_INSTRUCAO WHERE CD_EVENTO = " & cdEvento
            supBeginTrans()
            Try
                If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    supCommitTrans()
                End If
            Catch
                supRollback()
                Throw
            End Try
            CarregaRegitrosEventoOcorrencia()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves by replacing, not updating: all rows of the event are deleted and one row is inserted
    ''' per occurrence, all in one transaction. Any failed statement rolls back the whole set.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            'Verifica se o campo Evento está preenchido
            If Not supCampoPreenchido(mskcdEvento) Then
                supVoltaCampo(mskcdEvento)
                Exit Sub
            End If
            Dim locsql As String
            Dim loci As Short

            locsql = "DELETE from LANVILIX_GRAU_INSTRUCAO WHERE CD_EVENTO = " & cdEvento
            supBeginTrans()
            Try
                If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    ' The placeholder at index 0 has an empty campo1, so no row is inserted for
                    ' it.
                    For loci = 0 To UBound6(locArray, 1)

                        ' For example, campo1 "5" and campo3 "3" give Values (cdEvento,5,3). A row
                        ' with campo3 empty takes the branch below instead.
                        If Trim(locArray(loci).campo1) <> "" And Trim(locArray(loci).campo3) <> "" Then
                            'tem instrucao
                            locsql = "INSERT into LANVILIX_GRAU_INSTRUCAO (CD_EVENTO,CD_OCORRENCIA,CD_GRAU_INSTRUCAO_TC) "
                            locsql = locsql & " Values (" & cdEvento & "," & locArray(loci).campo1 & "," & Val(locArray(loci).campo3) & ") "
                            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                        ElseIf Trim(locArray(loci).campo1) <> "" And Trim(locArray(loci).campo3) = "" Then
                            'nao tem instrucao
                            locsql = "INSERT into LANVILIX_GRAU_INSTRUCAO (CD_EVENTO,CD_OCORRENCIA) "
                            ' The level column is left out, so it stays null. BuscaValorIntrucaoTC
                            ' excludes null levels, so such a row reloads with an empty level.
                            locsql = locsql & " Values (" & cdEvento & "," & locArray(loci).campo1 & ") "
                            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    Next
                    ' The commit is reached only after every insert has succeeded.
                    supCommitTrans()
                End If
            Catch
                supRollback()
                Throw
            End Try
            ' Resets the screen for the next event once the save has been committed.
            Limpa_form()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets column 3 of the grid as the value-list column and starts with only the placeholder row,
    ''' so the grid shows zero rows.
    ''' </summary>
    Public Sub Form_Load()
        Try
            'Ajusta as propriedades padrão do formulário
            ajustaPropriedadesPadrao(MyBase.Form)
            With trgVinculo
                .VListColumn = 3
                .VListStyle = 17
                ReDim locArray(0)
                .Rows = UBound6(locArray, 1)
                .Refresh(0)
            End With
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the grid to the first occurrence that still has no level. It uses the array index as
    ''' the row index and jumps to column 3.
    ''' </summary>
    Private Sub subPosicionaCursor()
        Dim loci As Short

        For loci = 0 To UBound6(locArray, 1)
            ' Posiciona o cursor no campo sem preencher.
            If (locArray(loci).campo1 <> "") And (locArray(loci).campo3 = "") Then
                trgVinculo.RowIndex = loci
                trgVinculo.ColumnIndex = 3
                Exit For
            End If
        Next loci
    End Sub
#End Region

#Region "trgVinculo"
    ''' <summary>
    ''' Edits are only accepted in the level column. The chosen value is written straight into
    ''' campo3 and is read back by Grava.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locArray, using Row as the array index.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = (locArray(Row).campo2)
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Leave()
        Try
            supValidaCampo(trgVinculo)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forces focus onto the level column, because it is the only column that CellValidate stores.
    ''' </summary>
    Public Sub trgVinculo_Click()
        Try
            trgVinculo.ColumnIndex = 3
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Fills the global settings for the generic lookup dialog. If the user chooses an event, the
    ''' code then follows the same steps as mskcdEvento_Leave.
    ''' </summary>
    Public Sub mskcdEvento_ButtonClick()
        Try
            DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Evento"
            glbNomeTabela = "Evento"
            glbCampo = "[cdEvento] @[dsEvento][inNaturezaEvento][inFichaRegistro]"

            glbNomeColunas = "[Código] [Descrição] [Natureza] [Ficha]"
            glbTamanhoColunas = "7 50 8 14"
            glbRetorno = "cdEvento"

            glbSQL = "SELECT CdEvento, DsEvento, InNaturezaEvento, InFichaRegistro FROM Evento ORDER BY DsEvento"

            supConsultaTabela("", Nothing)

            ' glbItemSelect holds the chosen code here. It is copied into the mask before
            ' ProcuraEvento overwrites it with the event nature.
            If glbItemSelect <> "" Then
                Me.mskcdEvento.Text = glbItemSelect
                cdEvento = mskcdEvento.Text
                glbItemSelect = ProcuraEvento(Val(Me.mskcdEvento.Text))
                Me.lbldsEvento.Caption = Trim(supRetiraRetorno())
                Me.lbldsEvento.Caption = Me.lbldsEvento.Caption & " (" & If(glbItemSelect = "P", "Pessoal", "Contratual") & ") - " & glbItemSelect
                Me.mskcdEvento.Enabled = False
                Me.lbldsEvento.Enabled = False
                CarregaRegitrosEventoOcorrencia()
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the saved level of one occurrence, or -1 when the query fails or when no row with a
    ''' non-null level exists.
    ''' </summary>
    Private Function BuscaValorIntrucaoTC(cdEvento As Short, CdOcorrenciaEvento As Short) As Short
        Dim locRs As DAORecordset

        ' Rows saved without a level are filtered out here, so they produce -1 rather than an
        ' error on a null value.
        If Not supCreateRecordset(String.Format("SELECT CD_GRAU_INSTRUCAO_TC
            FROM LANVILIX_GRAU_INSTRUCAO
            WHERE CD_EVENTO = {0}
            	AND CD_OCORRENCIA = {1}
            	AND CD_GRAU_INSTRUCAO_TC IS NOT NULL", cdEvento, CdOcorrenciaEvento), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, locRs) Then
            'Erro ao criar recordset
            Return -1
        End If

        Try
            If Not locRs.EOF Then
                Return CShort(locRs("CD_GRAU_INSTRUCAO_TC").Value)
            End If
        Finally
            locRs.Close()
        End Try

        Return -1
    End Function
    ''' <summary>
    ''' Fills the level value list with eight entries: an empty choice and levels 1 to 7, each shown
    ''' as "code-description".
    ''' </summary>
    Private Sub CarregaComboBox()
        Dim i As Short

        For i = 1 To 8
            Select Case i
                Case 1
                    ' The first entry carries data "-1" with empty text and stands for "no level".
                    trgVinculo.VListData(i) = "-1"
                    trgVinculo.VListText(i) = ""

                Case 2
                    trgVinculo.VListData(i) = Format6(1, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(1, "###", 0, 0) & "-" & "Alfabetização"
                Case 3
                    trgVinculo.VListData(i) = Format6(2, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(2, "###", 0, 0) & "-" & "Ensino fundamental"
                Case 4
                    trgVinculo.VListData(i) = Format6(3, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(3, "###", 0, 0) & "-" & "Ensino médio"
                Case 5
                    trgVinculo.VListData(i) = Format6(4, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(4, "###", 0, 0) & "-" & "Superior incompleto"
                Case 6
                    trgVinculo.VListData(i) = Format6(5, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(5, "###", 0, 0) & "-" & "Superior completo"
                Case 7
                    trgVinculo.VListData(i) = Format6(6, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(6, "###", 0, 0) & "-" & "Pós -graduação"


                Case 8
                    trgVinculo.VListData(i) = Format6(7, "###", 0, 0)
                    trgVinculo.VListText(i) = Format6(7, "###", 0, 0) & "-" & "Outros"

            End Select
        Next i

    End Sub
    ''' <summary>
    ''' Rebuilds locArray and the grid from the event's occurrences ordered by code, and attaches
    ''' each saved level.
    ''' </summary>
    Private Sub CarregaRegitrosEventoOcorrencia()
        Dim locRs As DAORecordset
        ReDim locArray(0)
        CarregaComboBox()
        trgVinculo.Clear()
        ReDim locArray(0)
        ' Not applied to a successful result gives False, and False compares equal to 0, so this
        ' block runs only when the query succeeded.
        If (Not supCreateRecordset("SELECT * FROM EventoOcorrencia WHERE cdEvento = " & Val(mskcdEvento.Text) & " ORDER BY CdOcorrencia", 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, locRs)) = 0 Then
            Try
                Dim locvalor As Short

                Do While Not locRs.EOF
                    ' The array grows by one for each record, so the first occurrence lands at
                    ' index 1.
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = locRs("cdOcorrencia").Value
                    locArray(UBound6(locArray, 1)).campo2 = locRs("dsOcorrencia").Value
                    ' A negative result means no level is saved, and it is shown as an empty cell.
                    locvalor = BuscaValorIntrucaoTC(cdEvento, locRs("cdOcorrencia").Value)
                    If locvalor < 0 Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(locvalor, "###", 0, 0)
                    End If
                    locRs.MoveNext()
                Loop
            Catch
                locRs.Close()
            End Try

            ' The upper bound equals the number of occurrences loaded, because index 0 holds no
            ' data.
            trgVinculo.Rows = (UBound6(locArray, 1))
            trgVinculo.Refresh(0)
            subPosicionaCursor()
        End If
    End Sub
    ''' <summary>
    ''' Unlocks and clears the event field and returns focus to it before reloading.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdEvento.Enabled = True
            mskcdEvento.Clear()
            lbldsEvento.Caption = ""
            supVoltaCampo(Me.mskcdEvento)


            ' The mask is empty now and Val of empty text is 0, so the reload queries occurrences
            ' of event 0.
            CarregaRegitrosEventoOcorrencia()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
