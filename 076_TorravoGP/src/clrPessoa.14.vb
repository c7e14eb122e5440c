' Partial controller for the person form: it loads the person's functional events into a grid,
' makes sure a photo row exists and binds it, and checks coded and date fields as focus leaves
' them. Most Leave handlers follow the same chain: supValidaCampo, then supCampoPreenchido when
' the control is Required, then a lookup that fills Description. An empty Description counts as
' "not registered", so the handler shows a message and supVoltaCampo sends focus back. Street
' handling shares snpPosicaoLograd, locNrSegmento and the loccdPais/loccdUF fields. The
' arrival-date and PIS checks compare against glbDtRef, which MskCdInstrucao_Enter reloads.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.ConversionHelper
Imports SUControls
Imports SULibrary
Imports GP.App

Partial Public Class clrPessoa
    Inherits SUControlador

    ''' <summary>
    ''' Fills glfGridEventos with the person's events of nature "P", one grid row per
    ''' EventoFuncional row plus extra rows for long observations. Event and occurrence descriptions
    ''' appear only on the first row of each group.
    ''' </summary>
    Private Sub MostraEventos()

        Dim Rst As VBLibrary.DAORecordset
        Dim Sql As String
        Dim TmpEvento As Short
        Dim TmpOcorrencia As Short
        Dim Controle As Short


        Limpa_Eventos()

        tgrSerie.Enabled = True

        ' The instruction event is left out because the education level is edited through
        ' MskCdInstrucao as an occurrence of glbcdEventoInstrucao, not in this grid.
        Sql = "SELECT EventoFuncional.*, dsEvento, dsOcorrencia " & " FROM EventoFuncional, Evento , EventoOcorrencia " & " WHERE EventoFuncional.cdEvento = Evento.cdEvento" & " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & " AND Evento.cdEvento = EventoOcorrencia.cdEvento" & " AND EventoFuncional.cdPessoa=" & snpPessoa.Fields("cdPessoa").Value & " AND EventoFuncional.cdEvento <>" & CStr(glbcdEventoInstrucao) & " AND Evento.inNaturezaEvento=""P"""

        ' The sort by event, then occurrence, then date keeps each group contiguous, which the
        ' description grouping below depends on.
        Sql = Sql & " ORDER BY  EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;"

        ' A return of -1 (True) means the query ran and Rst holds the rows; on any other result
        ' nothing is shown and Rst is not closed here.
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynamic, glbPlataforma, Rst) = -1 Then
            If Not Rst.EOF Then
                Rst.MoveFirst()

                ' These hold the previous row's codes. Starting at 0 makes the first row print
                ' both descriptions unless its code is itself 0.
                TmpEvento = 0
                TmpOcorrencia = 0

                While Not Rst.EOF
                    glfGridEventos.Dados.Insert()

                    ' Rows with (event, occurrence) of (1,1), (1,1), (1,2) and (2,1) get dsEvento
                    ' on rows 1 and 4 and dsOcorrencia on rows 1, 3 and 4.
                    If TmpEvento <> Rst.Fields("cdEvento").Value Then
                        glfGridEventos.Dados.FieldByName("dsEvento").AsString = CStr(Rst.Fields("dsEvento").Value)
                        TmpEvento = Rst.Fields("cdEvento").Value
                        ' Resetting the occurrence forces the first row of a new event to show its
                        ' occurrence description, even when its code matches the last occurrence
                        ' of the previous event.
                        TmpOcorrencia = 0
                    End If

                    If TmpOcorrencia <> Rst.Fields("cdOcorrencia").Value Then


                        glfGridEventos.Dados.FieldByName("dsOcorrencia").AsString = CStr(Rst.Fields("dsOcorrencia").Value)

                        TmpOcorrencia = Rst.Fields("cdOcorrencia").Value

                    End If

                    glfGridEventos.Dados.FieldByName("dtEventoOcorrencia").AsDate = Rst.Fields("dtEventoOcorrencia").Value

                    ' A level description is looked up only for a positive cdNivel; with 0 the
                    ' dsNivel cell stays empty.
                    If Rst.Fields("cdNivel").Value > 0 Then
                        glfGridEventos.Dados.FieldByName("dsNivel").AsString = ProcuraEventoNivel(CStr(Rst.Fields("cdEvento").Value), CStr(Rst.Fields("cdOcorrencia").Value), Rst.Fields("cdNivel").Value)
                    End If

                    ' Observations are cut into 115-character pieces, and each piece after the
                    ' first goes on a new grid row that carries only text. For example, 250
                    ' characters give Controle = 1, 116 and 231, so three rows hold 115, 115 and
                    ' 20 characters. Exactly 115 characters take the loop branch, which runs once.
                    If Len(Rst.Fields("dsObservacao").Value) < 115 Then
                        glfGridEventos.Dados.FieldByName("dsObservacao").AsString = CStr(Rst.Fields("dsObservacao").Value)

                    Else

                        For Controle = 1 To Len(Rst.Fields("dsObservacao").Value) Step 115
                            If Controle > 1 Then
                                glfGridEventos.Dados.Insert()
                            End If

                            glfGridEventos.Dados.FieldByName("dsObservacao").AsString = Mid(Rst.Fields("dsObservacao").Value, Controle, 115)

                        Next Controle

                    End If

                    Rst.MoveNext()

                End While

                ' The grid is redrawn once, after all inserts.
                glfGridEventos.Atualiza()

            Else
                Limpa_Eventos()
            End If
            Rst.Close()
        End If

    End Sub

    ''' <summary>
    ''' Makes sure Foto has a row for the person by inserting one that holds only cdPessoa. It then
    ''' points DataCtl at that row and refreshes it, so the bound photo controls edit an existing
    ''' record.
    ''' </summary>
    Private Sub MostraFoto(ByVal PcdPessoa As Integer)

        Dim Sql As String


        Sql = "Select * from Foto where cdPessoa = " & PcdPessoa

        ' No recordset argument is passed, so the result is read through glbSnapShot. Any nonzero
        ' return is taken as success here.
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) <> 0 Then
            If glbSnapShot.EOF Then
                Sql = "INSERT INTO Foto ("
                Sql = Sql & "cdPessoa) "
                Sql = Sql & " VALUES ("
                Sql = Sql & PcdPessoa
                Sql = Sql & ")"

                If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, glbPlataforma) Then


                End If
            End If

        End If

        ' The data control is rebound whether or not the insert above was attempted.
        DataCtl.RecordSource = "Select * from Foto where cdPessoa = " & PcdPessoa

        If Not gpFunDtcRefresh(DataCtl) Then


        End If
    End Sub

    ''' <summary>
    ''' Validates the neighbourhood code against the city and state currently chosen for the
    ''' address.
    ''' </summary>
    Public Sub MskCdBairro_Leave()
        Try

            ' The default person record skips this check entirely, as does a code of 0.
            If txtnmPessoa.Text = "PESSOA PADRÃO" Then
                Exit Sub
            End If

            If Val(MskCdBairro.Text) = 0 Then
                Exit Sub
            End If

            If Not supValidaCampo(MskCdBairro) Then
                Exit Sub
            End If

            If MskCdBairro.Required = True Then
                If Not supCampoPreenchido(MskCdBairro) Then
                    Exit Sub
                End If
            End If


            ' The lookup key is country, state, the numeric value of the city field and the code.
            ' A blank or non-numeric city therefore becomes "0".
            MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, CStr(Val(txtCdCidadeLogradouro.Text)), CStr(Val(MskCdBairro.Text)))

            If MskCdBairro.Description = "" Then

                Call supSMsgBox("Bairro não cadastrado.", 48)


                Call supVoltaCampo(MskCdBairro)

                Exit Sub


            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Only the generic validation and required-field checks run. No CEP lookup is made here.
    ''' </summary>
    Public Sub mskcdCep_Leave()

        Try

            If Not supValidaCampo(mskcdCep) Then
                Exit Sub
            End If

            If mskcdCep.Required = True Then
                If Not supCampoPreenchido(mskcdCep) Then
                    Exit Sub
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A nonzero code is resolved through LeituraEstadoCivil, and the following check treats an
    ''' empty Description as not found.
    ''' </summary>
    Public Sub mskcdEstadoCivil_Leave()

        Try

            If Not supValidaCampo(mskCdEstadoCivil) Then
                Exit Sub
            End If

            If mskCdEstadoCivil.Required = True Then
                If Not supCampoPreenchido(mskCdEstadoCivil) Then
                    Exit Sub
                End If
            End If

            If mskCdEstadoCivil.Text <> "" And Val(mskCdEstadoCivil.Text) <> 0 Then

                LeituraEstadoCivil()

                If mskCdEstadoCivil.Description = "" Then

                    Call supSMsgBox("Estado Civil não cadastrado.", 48)


                    Call supVoltaCampo(mskCdEstadoCivil)

                    Exit Sub
                End If

            Else
                ' An empty or zero code is normalised to 0 with no description rather than
                ' rejected.
                mskCdEstadoCivil.Description = ""
                mskCdEstadoCivil.Text = 0
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the system reference date each time the education field gains focus. The
    ''' arrival-date and PIS checks later compare against it.
    ''' </summary>
    Public Sub MskCdInstrucao_Enter()

        Try
            ' Data de Referencia do Sistema
            glbDtRef = LeDataReferencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdInstrucao_Leave()

        Try

            If Not supValidaCampo(MskCdInstrucao) Then
                Exit Sub
            End If


            If MskCdInstrucao.Required = True Then
                If Not supCampoPreenchido(MskCdInstrucao) Then
                    Exit Sub
                End If
            End If

            ' The education level is stored as an occurrence of event glbcdEventoInstrucao. The
            ' lookup result is kept in glbItemSelect, and the description is read back through
            ' supRetiraRetorno.
            If Val(MskCdInstrucao.Text) <> 0 Then

                glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(Val(MskCdInstrucao.Text)))

                MskCdInstrucao.Description = supRetiraRetorno()

                If MskCdInstrucao.Description = "" Then

                    Call supSMsgBox("Grau de Instrução não cadastrado.", 48)


                    Call supVoltaCampo(MskCdInstrucao)

                    Exit Sub
                End If

            Else
                ' An empty or zero code is accepted and normalised to 0.
                MskCdInstrucao.Description = ""
                MskCdInstrucao.Text = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Records the street code as it was on entry, both in LocCdLogradouroSefip and in
    ''' locLogradouroAnt.
    ''' </summary>
    Public Sub mskCdLogradouro_Enter()

        Try


            'INICIO #31/07/2014

            LocCdLogradouroSefip = Val(mskCdLogradouro.Text)

            'FIM #31/07/2014


            locLogradouroAnt = Val(mskCdLogradouro.Text)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A street code of 0 means a free-typed address. A registered code fills neighbourhood, CEP
    ''' and street type from PosicaoLogradouro and locks those fields.
    ''' </summary>
    Public Sub mskCdLogradouro_Leave()

        Try


            Dim locDescricao As String


            locDescricao = ""

            ' Inicio #05/08/2014 #32840
            ' Posição Logradouro
            LocCdLogradouroSefip = Val(mskCdLogradouro.Text)
            ' Fim #05/08/2014 #32840

            If mskCdLogradouro.Text = "" Then
                ' A blank code becomes "0" before validation, so it is handled as "no registered
                ' street" instead of as an empty field.
                mskCdLogradouro.Text = "0"
            End If

            If Not supValidaCampo(mskCdLogradouro) Then
                Exit Sub
            End If

            If mskCdLogradouro.Required = True Then
                If Not supCampoPreenchido(mskCdLogradouro) Then
                    Exit Sub
                End If
            End If

            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
            End If


            ' With code 0, fields locked by an earlier street choice are unlocked and cleared, and
            ' focus returns to the code. If they are already enabled, nothing changes.
            If Val(mskCdLogradouro.Text) = 0 Then

                If txtDsEndereco.Enabled = False Then
                    txtDsEndereco.Enabled = True
                    mskCdTipoLogradouro.Enabled = True
                    MskCdBairro.Enabled = True
                    mskcdCep.Enabled = True
                    txtDsEndereco.Clear()
                    mskCdTipoLogradouro.Text = "0"
                    mskCdTipoLogradouro.Description = ""

                    MskCdBairro.Clear()
                    mskcdCep.Clear()

                    Call supVoltaCampo(mskCdLogradouro)


                End If

                Exit Sub

            Else
                ' The city code is passed through Str/Trim, so a non-numeric city becomes "0".
                locDescricao = ProcuraLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Trim(Str(Val(txtCdCidadeLogradouro.Text))), CStr(mskCdLogradouro.Text))
                txtDsEndereco.Description = RTrim(locDescricao)

                If locDescricao = "" Then

                    Call supSMsgBox("Logradouro não Cadastrado.", 48)

                    Call supVoltaCampo(mskCdLogradouro)

                    Exit Sub

                Else
                    'INICIO #31/072014 
                    glbSQL = "Select * from PosicaoLogradouro "
                    ' Loads every position segment registered for this street in this country,
                    ' state and city.
                    glbSQL = glbSQL & " where CdPais = " & loccdPaisLogradouro

                    glbSQL = glbSQL & " and cdUf = " & loccdUFLogradouro

                    glbSQL = glbSQL & " and cdMunicipio = " & Str(Val(txtCdCidadeLogradouro.Text))
                    glbSQL = glbSQL & " and CdLogradouro = " & Str(Val(mskCdLogradouro.Text))


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynamic, glbPlataforma, snpPosicaoLograd) Then
                        Exit Sub
                    End If

                    If snpPosicaoLograd.EOF = False Then

                        ' The first segment number is kept, then the cursor moves ahead to test
                        ' whether a second row exists.
                        locNrSegmento = snpPosicaoLograd.Fields("nrSegmento").Value

                        Call snpPosicaoLograd.MoveNext()

                        'Se houver mais de uma posição, mostra  tela com todas as posições
                        If snpPosicaoLograd.EOF = False Then
                            ' ConsultaPosicao runs only when there are two or more positions. With
                            ' a single row the cursor is moved back to it.
                            Call ConsultaPosicao()
                        Else
                            Call snpPosicaoLograd.MoveFirst()
                        End If

                        ' A segment of 0 leaves the address fields untouched and returns focus to
                        ' the street code.
                        If locNrSegmento <> 0 Then

                            MskCdBairro.Text = snpPosicaoLograd.Fields("cdBairro").Value
                            MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Trim(Str(Val(txtCdCidadeLogradouro.Text))), snpPosicaoLograd.Fields("cdBairro").Value)
                            mskcdCep.Text = snpPosicaoLograd.Fields("cdCep").Value

                            ' The segment is taken again from the row the recordset now points at,
                            ' which after ConsultaPosicao need not be the first one.
                            locNrSegmento = snpPosicaoLograd.Fields("nrSegmento").Value


                            ' The visible address is built as the street-type description, then a
                            ' space, then the street name.
                            txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLograd.Fields("CdTipoLogradouro").Value)) & " " & RTrim(locDescricao)
                            mskCdTipoLogradouro.Text = snpPosicaoLograd.Fields("CdTipoLogradouro").Value
                            mskCdTipoLogradouro.Description = BuscaTipoLogradouro(CStr(snpPosicaoLograd.Fields("CdTipoLogradouro").Value))

                            ' The fields are locked so the address stays consistent with the
                            ' chosen segment. Setting the code to 0 unlocks them again.
                            txtDsEndereco.Enabled = False

                            mskCdTipoLogradouro.Enabled = False

                            MskCdBairro.Enabled = False

                            mskcdCep.Enabled = False
                        Else

                            Call supVoltaCampo(mskCdLogradouro)

                        End If

                    End If
                End If


            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdNacionalidade_Leave()

        Try


            If Not supValidaCampo(mskcdNacionalidade) Then
                Exit Sub
            End If

            If mskcdNacionalidade.Required = True Then
                If Not supCampoPreenchido(mskcdNacionalidade) Then
                    Exit Sub
                End If
            End If

            ' Unlike the other coded fields, an empty or zero nationality is always rejected,
            ' whatever the Required flag says.
            If mskcdNacionalidade.Text <> "" And Val(mskcdNacionalidade.Text) <> 0 Then

                LeituraNacionalidade()

                If mskcdNacionalidade.Description = "" Then

                    Call supSMsgBox("Nacionalidade não cadastrada.", 48)

                    Call supVoltaCampo(mskcdNacionalidade)

                    Exit Sub
                End If

            Else
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)

                Call supVoltaCampo(mskcdNacionalidade)

                mskcdNacionalidade.Description = ""


            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The indicator "N" enables the visa, identity card, work-card and RNE fields. Any other value
    ''' disables them and refuses an arrival date.
    ''' </summary>
    Public Sub mskDtAnoChegada_Leave()

        Try


            If Not supValidaCampo(mskDtAnoChegada) Then
                Exit Sub
            End If

            If locIndicadorNacionalidade <> "N" Then
                mskTpVisto.Enabled = False
                TxtNrCIde.Enabled = False
                MskDtValidadeCIEstrang.Enabled = False

                TxtNrCTPS.Enabled = False
                TxtSerieCTPS.Enabled = False
                MskDtValidadeCTPSEstrang.Enabled = False
                MskDtExpedicaoCTPSEstran.Enabled = False

                txtNmOrgaoEmissorRNE.Enabled = False
                mskDtExpedicaoRNE.Enabled = False
            Else
                mskTpVisto.Enabled = True
                TxtNrCIde.Enabled = True
                MskDtValidadeCIEstrang.Enabled = True

                TxtNrCTPS.Enabled = True
                TxtSerieCTPS.Enabled = True
                MskDtValidadeCTPSEstrang.Enabled = True
                MskDtExpedicaoCTPSEstran.Enabled = True


                txtNmOrgaoEmissorRNE.Enabled = True
                mskDtExpedicaoRNE.Enabled = True

            End If


            ' For indicator "N", the arrival date must be filled in and be a valid date before the
            ' remaining checks run.
            If locIndicadorNacionalidade = "N" Then
                mskDtAnoChegada.Enabled = True


                If Not supCampoPreenchido(mskDtAnoChegada) Then
                    Exit Sub
                End If

                If Not ValidaData(mskDtAnoChegada) Then
                    Exit Sub
                End If


            End If

            ' For other indicators, "0" is accepted silently. Any other non-empty value is cleared
            ' and explained, and locErro stays True while the message is shown.
            If locIndicadorNacionalidade <> "N" Then
                If mskDtAnoChegada.Text = "0" Then
                    Exit Sub
                ElseIf mskDtAnoChegada.Text <> "" Then
                    locErro = True

                    mskDtAnoChegada.Clear()

                    Call supSMsgBox("Altere a nacionalidade da Pessoa para poder preencher estas informações.", 48)
                    locErro = False


                    If mskDtAnoChegada.Visible Then 'Se for janela exclusao nao mostra campo,so mostra descrição
                        Call supCampoPreenchido(mskDtAnoChegada)
                    End If

                    Exit Sub
                End If

            End If

            ' A non-empty arrival date needs a birth date for the comparison below. Focus moves to
            ' the birth date, but the handler continues.
            If MskDtNascimento.Text = "" And Val(mskDtAnoChegada.Text) <> 0 Then
                Call supSMsgBox("Informe a Data de Nascimento.", 48)
                Call supVoltaCampo(MskDtNascimento)

            End If

            If mskDtAnoChegada.Required = True Then
                If Not supCampoPreenchido(mskDtAnoChegada) Then
                    Exit Sub
                End If
            End If


            If locIndicadorNacionalidade = "N" Then
                If Not ValidaData(mskDtAnoChegada) Then
                    Exit Sub
                End If

                ' The date must fall on or after the birth date and on or before today.
                If VB6Methods.CDate6(mskDtAnoChegada.Text) < VB6Methods.CDate6(MskDtNascimento.Text) Then

                    Call supSMsgBox("A Data de Chegada não pode ser menor que a Data de Nascimento.", 48)

                    Call supVoltaCampo(mskDtAnoChegada)

                    Exit Sub

                End If

                If VB6Methods.CDate6(mskDtAnoChegada.Text) > Now Then

                    Call supSMsgBox("A Data de Chegada não pode ser maior que a Data Atual.", 48)

                    Call supVoltaCampo(mskDtAnoChegada)

                    Exit Sub

                End If

                ' Only a later month in the same year as the reference date is rejected. With a
                ' reference month of March, an arrival in May of that year fails, while May of the
                ' previous year passes.
                If Year(mskDtAnoChegada.Text) = Year(glbDtRef) And Month(mskDtAnoChegada.Text) > Month(glbDtRef) Then

                    Call supSMsgBox("Data de Chegada não pode ser maior que a Data da Folha.", 48)
                    mskDtAnoChegada.Enabled = True
                    Call supVoltaCampo(mskDtAnoChegada)

                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks that the PIS registration date is valid, not before the birth date, and not in a
    ''' later month/year than the payroll reference date.
    ''' </summary>
    Public Sub MskDtCadastroPIS_Leave()

        Try


            If Not supValidaCampo(MskDtCadastroPIS) Then
                Exit Sub
            End If


            If MskDtCadastroPIS.Required = True Then
                If Not supCampoPreenchido(MskDtCadastroPIS) Then
                    Exit Sub
                End If
            End If

            If Not ValidaData(MskDtCadastroPIS) Then
                Exit Sub
            End If

            ' An empty date passes once the required-field check has run.
            If MskDtCadastroPIS.Text = "" Then
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(MskDtCadastroPIS.Text) Then
                Call supSMsgBox("Data inválida " & MskDtCadastroPIS.Text & ".", 48)
                Call supVoltaCampo(MskDtCadastroPIS)
                Exit Sub
            End If

            If VB6Methods.CDate6(MskDtCadastroPIS.Text) < VB6Methods.CDate6(MskDtNascimento.Text) Then
                Call supSMsgBox("Data de Cadastramento do PIS menor do que a Data de Nascimento.", 48)
                Call supVoltaCampo(MskDtCadastroPIS)
                Exit Sub
            End If

            ' Both sides are formatted as zero-padded "yyyy/mm", so a text comparison follows
            ' calendar order. For example, month 11 of one year against month 02 of the next
            ' compares by year first and passes.
            If VB6Methods.Format6(MskDtCadastroPIS.Text, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                Call supSMsgBox("Mes/Ano Cadastramento PIS maior do que Mes/Ano Folha.", 48)
                Call supVoltaCampo(MskDtCadastroPIS)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
