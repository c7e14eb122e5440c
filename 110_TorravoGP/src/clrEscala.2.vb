' Handles part of the schedule (escala) form: it turns the packed day text into grid rows, fills
' and creates a work table used by the schedule lookup, checks fields when focus leaves them, and
' runs the lookup and calendar pop-ups. CarregaArray reads LocDsConteudo and mskNrDias into
' LocEscala, then sizes the trgEscala grid from it and redraws the calendar. The calendar also
' depends on the shared locDataCalendario, NumMes, NumAno and NumDia, which cmdAnterior_Click
' changes. The lookups pass their setup through glb* globals before supConsultaTabela runs, and
' read the results back with supRetiraRetorno.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEscala
        Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Controls declared WithEvents; the _Leave and _ButtonClick handlers below each work on one of
    ''' them.
    ''' </summary>
    Public WithEvents cboRegimeJornada As SUControls.ISUComboBox

    Public WithEvents cboTipoJornada As SUControls.ISUComboBox
    Public WithEvents cbotmpParc As SUControls.ISUComboBox
    Public WithEvents chkContaDiasNaoTrabalhados As SUControls.ISUCheckBox
    Public WithEvents chkinAjusteFev30Dias As SUControls.ISUCheckBox
    Public WithEvents chkInAjusteHorasJornada As SUControls.ISUCheckBox
    Public WithEvents chkInAjusteMes30Dias As SUControls.ISUCheckBox
    Public WithEvents chkInMesAntFalta As SUControls.ISUCheckBox
    Public WithEvents chkInMesAntPonto As SUControls.ISUCheckBox
    Public WithEvents mskDtEscala As SUControls.ISUMask
    Public WithEvents txtDsEscala As SUControls.ISUMask
    Public WithEvents mskCdEscala As SUControls.ISUMask
    Public WithEvents mskcdEscalaImp As SUControls.ISUMask

    ''' <summary>
    ''' Splits LocDsConteudo into one 33-character record per day and loads it into LocEscala, then
    ''' refreshes the grid and the calendar from that array.
    ''' </summary>
    Private Sub CarregaArray()


        ' Verifica se a escala retornou algum dia. Se nao, inicializa o array com um posição
        If mskNrDias.Text = "" Or CStr(mskNrDias.Text) = CStr(0) Then
            ReDim LocEscala(0)
            Exit Sub
        Else
            ' Redimenciona o array de acordo com o número de dias existentes na escala
            ReDim Preserve LocEscala(CInt(mskNrDias.Text))


            ' Day x uses characters (x*33)-32 to x*33. For x=2 these are 34 to 66: the situation
            ' letter at 34, horario 35-38, day hours 39-45, night hours 46-52, excess day hours
            ' 53-59 and excess night hours 60-66.
            For x = 1 To CShort(mskNrDias.Text)

                ' When the text is shorter than the record's start, Mid returns "", so that day
                ' keeps its default values.
                If Mid(LocDsConteudo, (x * 33) - 32, 33) <> "" Then
                    Select Case Mid(LocDsConteudo, (x * 33) - 32, 1)

                        Case "T"

                            LocEscala(x - 1).cdSituacao = "Trabalhado"
                        Case "R"

                            LocEscala(x - 1).cdSituacao = "Repouso"
                        Case "C"
                            LocEscala(x - 1).cdSituacao = "Compensado"
                        Case "N"
                            LocEscala(x - 1).cdSituacao = "Não Trabalhado"
                        ' Any letter other than T, R, C or N gives an empty situation.
                        Case Else
                            LocEscala(x - 1).cdSituacao = ""

                    End Select


                    ' Each field is passed through Format6: the horario as a whole number and the
                    ' hour fields with four decimals.
                    LocEscala(x - 1).cdHorario = VB6Methods.Format6(Mid(LocDsConteudo, (x * 33) - 31, 4), "0")
                    LocEscala(x - 1).nrHorasDiurnas = VB6Methods.Format6(Mid(LocDsConteudo, (x * 33) - 27, 7), "0.0000")
                    LocEscala(x - 1).nrHorasNoturnas = VB6Methods.Format6(Mid(LocDsConteudo, (x * 33) - 20, 7), "0.0000")
                    LocEscala(x - 1).nrHorasDiurnasExcede = VB6Methods.Format6(Mid(LocDsConteudo, (x * 33) - 13, 7), "0.0000")
                    LocEscala(x - 1).nrhorasNoturnasExcede = VB6Methods.Format6(Mid(LocDsConteudo, (x * 33) - 6, 7), "0.0000")

                    ' Columns 4-7 are set again for every day that has a record. The day processed
                    ' last therefore decides the styles that remain, based on whether its horario
                    ' is above zero.
                    If CShort(Val(LocEscala(x - 1).cdHorario)) > 0 Then
                        trgEscala.ColumnStyle(4) = 8208
                        trgEscala.ColumnStyle(5) = 8208
                        trgEscala.ColumnStyle(6) = 8208
                        trgEscala.ColumnStyle(7) = 8208
                    Else 'Libera recurso se sair da escala
                        trgEscala.ColumnStyle(4) = 16
                        trgEscala.ColumnStyle(5) = 16
                        trgEscala.ColumnStyle(6) = 16
                        trgEscala.ColumnStyle(7) = 16
                    End If
                End If
            Next x
        End If

        ' The grid and calendar are rebuilt only after the whole array is filled.
        EscalaGridCalendario(0)

        trgEscala.Rows = VB6ArrayMethods.UBound6(LocEscala, 1)
        If VB6ArrayMethods.UBound6(LocEscala, 1) > 0 Then
            ' The first row is selected only when the grid has at least one row.
            trgEscala.RowIndex = 1
        End If
        trgEscala.ColumnIndex = 2
        trgEscala.Refresh(0)

        ' Marks the form data as changed.
        locAlterou = True

        Atualiza_Calendario()

    End Sub

    ''' <summary>
    ''' Copies every row of Escala, ordered by description, into WorkConsultaEscala inside one
    ''' transaction.
    ''' </summary>
    Private Sub CarregaTabelaTemporariaEscala()

        Dim sDtEscala As String

        Try
            '----------------------------------------------------------
            'Pop-up com ID's para consultar movimento
            '----------------------------------------------------------
            If Not supCreateRecordset("SELECT CdEscala, dtEscala, DsEscala " & _
                                  "FROM Escala " & _
                                  "ORDER BY DsEscala", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  SUReadOnly, _
                                  glbPlataforma, _
                                  snpEscalaTemporaria) Then

                ' If the read fails, the method returns without opening a transaction.
                Exit Sub

            End If

            ' When Escala has no rows, no transaction is started.
            If snpEscalaTemporaria.EOF = False Then

                supBeginTrans()
                '----------------------------------------------------------
                'Inicializa o chamado
                '----------------------------------------------------------
                snpEscalaTemporaria.MoveFirst()

                Do While snpEscalaTemporaria.EOF = False

                    sDtEscala = snpEscalaTemporaria("DtEscala").Value & ""

                    ' The date 01/01/1900 is written as an empty string literal. Any other date is
                    ' quoted as it came from the field.
                    If sDtEscala = "01/01/1900" Then
                        sDtEscala = "''"
                    Else
                        sDtEscala = "'" & sDtEscala & "'"
                    End If

                    ' The description has each apostrophe doubled so that it stays inside the
                    ' quoted SQL literal.
                    If Not supCreateRecordset("INSERT INTO WorkConsultaEscala(" & _
                                                    "CdEscala," & _
                                                    "DtEscala," & _
                                                    "nmEscala)" & _
                                                    " VALUES (" & _
                                                    snpEscalaTemporaria("cdEscala").Value & "," & _
                                                    sDtEscala & "," & _
                                                    "'" & Replace(snpEscalaTemporaria("DsEscala").Value & "", "'", "''") & "')", _
                                                    128, _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, _
                                                    SUReadWrite, _
                                                    glbPlataforma) Then

                        ' The first failed insert rolls back every row inserted so far and returns
                        ' without committing.
                        supRollback()

                        Exit Sub

                    End If

                    snpEscalaTemporaria.MoveNext()

                Loop

                ' The recordset is closed only after all rows were inserted, before the commit.
                snpEscalaTemporaria.Close()
                '----------------------------------------------------------

                supCommitTrans()

            End If
            '----------------------------------------------------------

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Creates WorkConsultaEscala in its own transaction and returns whether the creation counts as
    ''' success.
    ''' </summary>
    Private Function CriaTabelaConsultaEscala() As Boolean

        ' FUNÇÃO PARA CRIAR A TABELA TEMPORÁRIA DE PSQUISA DE ESCALAS.

        '----------------------------------------------------------
        supBeginTrans()

        ' The result starts as True, so it stays True on the Err 3010 path and when an exception
        ' goes to supTrataErro.
        CriaTabelaConsultaEscala = True

        Try
            If Not supCreateRecordset("CREATE TABLE [dbo].[WorkConsultaEscala] (" & _
                                  "[CdEscala] [smallint] NOT NULL ," & _
                                  "[DtEscala] [varchar] (10)NULL ," & _
                                  "[nmEscala] [varchar] (20) NULL )", _
                                  128, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  SUReadWrite, _
                                  glbPlataforma) Then

                ' On Err.Number 3010 the result stays True, and neither supRollback nor
                ' supCommitTrans is called.
                If Err.Number = 3010 Then

                Else

                    ' Any other failure rolls back and returns False.
                    supRollback()
                    CriaTabelaConsultaEscala = False

                End If

            Else

                supCommitTrans()

                CriaTabelaConsultaEscala = True

            End If
            '----------------------------------------------------------

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Function

    ''' <summary>
    ''' Leave handlers check the field with supValidaCampo. A result of 0 ends the handler at once.
    ''' </summary>
    Public Sub cboRegimeJornada_Leave()

        Try
            If supValidaCampo(cboRegimeJornada) = 0 Then

                Exit Sub

            End If

            ' supCampoPreenchido runs only after the check did not return 0.
            supCampoPreenchido(cboRegimeJornada)
            '----------------------------------------------------------

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub cboTipoJornada_Leave()

        Try
            If supValidaCampo(cboTipoJornada) = 0 Then

                Exit Sub

            End If

            supCampoPreenchido(cboTipoJornada)
            '----------------------------------------------------------

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub cbotmpParc_Leave()

        Try
            If supValidaCampo(cbotmpParc) = 0 Then

                Exit Sub

            End If

            supCampoPreenchido(cbotmpParc)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    ''' <summary>
    ''' The checkbox handlers only run the check; nothing follows it.
    ''' </summary>
    Public Sub chkContaDiasNaoTrabalhados_Leave()

        Try
            If supValidaCampo(chkContaDiasNaoTrabalhados) = 0 Then

                Exit Sub

            End If


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkinAjusteFev30Dias_Leave()


        Try
            If supValidaCampo(chkinAjusteFev30Dias) = 0 Then

                Exit Sub

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkInAjusteHorasJornada_Leave()


        Try
            If supValidaCampo(chkInAjusteHorasJornada) = 0 Then

                Exit Sub

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    Public Sub chkInAjusteMes30Dias_Leave()

        Try
            If supValidaCampo(chkInAjusteMes30Dias) = 0 Then

                Exit Sub

            End If


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkInMesAntFalta_Leave()

        Try
            If supValidaCampo(chkInMesAntFalta) = 0 Then

                Exit Sub

            End If
        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkInMesAntPonto_Leave()

        Try
            If supValidaCampo(chkInMesAntPonto) = 0 Then

                Exit Sub

            End If


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    '-----------------------------------------------------------------'
    Public Sub cmdAnterior_Click()

        ' Moves the calendar back one month and redraws it. For example, a calendar date of 15/03
        ' becomes 15/02, and NumMes and NumAno are taken from the new date.
        Try
            'Retrocede 1 mês (mês anterior)
            'Inicializa as variaveis númericas com o mês e ano corrente
            locDataCalendario = VB6VariantMethods.DateAdd6("m", -1, CDate(locDataCalendario))

            lblMesAno.Caption = DescricaoMesAno()        'retorna o mes e ano por extenso para a descrição 

            'Carrega as variaveis com o mês e ano corrente
            NumMes = Month(locDataCalendario)
            NumAno = Year(locDataCalendario)

            ' The picture is cleared before the lines and dates are drawn again, so no marks from
            ' the old month remain.
            Fig0.Picture = Nothing
            DesenhaLinhas()                         'desenha as linhas verticais e horizontais
            EncheCal()                              'coloca as datas nas variaveis
            EscalaGridCalendario(0)


            'Inicializa o dia para forçar marcação
            NumDia = 0
            trgEscala.Rows = VB6ArrayMethods.UBound6(LocEscala, 1)
            trgEscala.Refresh(0)

            ' With no row selected there is no day to mark.
            If trgEscala.RowIndex = 0 Then

                Exit Sub

            End If

            ' A cdDia that contains "/" is not used as a plain day number, so nothing is marked.
            If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then

                NumDia = 0

                Exit Sub

            End If

            NumDia = LocEscala(trgEscala.RowIndex - 1).cdDia 'referencia um dia para começar

            ' Marks the selected row's day on the month that is now shown.
            MarcaDia(NumDia)


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    ''' <summary>
    ''' Setting Cancel to -1 stops the form from closing while locProcesso is True.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            If locProcesso = True Then

                Cancel = -1

            End If
            '----------------------------------------------------------

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the calendar pop-up for the schedule date and takes the chosen date back through
    ''' glbdtCalendario.
    ''' </summary>
    Public Sub mskDtEscala_ButtonClick()

        Try
            ' A non-empty date that fails ValidaData is cleared, focus returns to the field, and
            ' the pop-up does not open.
            If Trim(mskDtEscala.Text) <> "" Then
                If Not ValidaData(mskDtEscala) Then

                    mskDtEscala.Clear()

                    supVoltaCampo(mskDtEscala)

                    Exit Sub

                End If
            End If

            ' The current value goes to the pop-up through glbdtCalendario, which the pop-up then
            ' holds for its result.
            glbdtCalendario = mskDtEscala.FormattedText

            ' On the desktop the pop-up is placed 1600 units below the field's top and aligned
            ' with its left edge.
            If supAmbienteDesktop() = True Then
                glbTopCalendario = Form.Top + CObj(mskDtEscala).Top + 1600
                glbLeftCalendario = Form.Left + CObj(mskDtEscala).Left
            End If

            ' Show(1, Nothing) opens the calendar modally, so the code below runs only after it
            ' closes.
            GPForms.frmCalendario.Show(1, Nothing)

            ' A valid date is stored as month and year ("mmyyyy") and focus moves to the
            ' description. Otherwise focus goes back to the date field.
            If VB6Methods.IsDate6(glbdtCalendario) = True Then

                mskDtEscala.Text = VB6Methods.Format6(glbdtCalendario, "mmyyyy")

                supVoltaCampo(txtDsEscala)

            Else

                supVoltaCampo(mskDtEscala)

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Sets up the generic lookup on Escala through globals, then loads the chosen schedule.
    ''' </summary>
    Public Sub mskCdEscala_ButtonClick()

        Dim locRetorno As Object = Nothing

        Try
            '----------------------------------------------------------
            'glb utilizado na consulta
            '----------------------------------------------------------
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Escala de Horário"
            glbNomeTabela = "Escala"
            ' The field, column and return lists follow the same order, with code, date and
            ' description in turn.
            glbCampo = "[cdEscala]" & _
                       "[dtEscala]" & _
                       "[dsEscala]"

            glbNomeColunas = "[Escala] [Data] [Descrição]"
            glbTamanhoColunas = "7 10 30"
            glbRetorno = "cdEscala dtEscala dsEscala"
            '
            glbSQL = "SELECT CdEscala, dtEscala, dsEscala " & _
                     "FROM Escala " & _
                     "ORDER BY dsEscala"


            supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was chosen.
            If glbItemSelect <> "" Then

                ' The first supRetiraRetorno value goes to the code field. The second call's value
                ' is then treated as the date.
                mskCdEscala.Text = supRetiraRetorno()
                locRetorno = supRetiraRetorno()

                ' The 01/01/1900 date is shown as an empty field. Other dates are shown as month
                ' and year.
                If VB6Methods.Format6(locRetorno, "dd/mm/yyyy") = VB6Methods.Format6("01/01/1900", "dd/mm/yyyy") Then
                    mskDtEscala.Clear()
                Else
                    mskDtEscala.Text = VB6Methods.Format6(locRetorno, "mm/yyyy")
                End If

                ' LeituraEscala runs only after the code and date fields are filled.
                LeituraEscala()

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    ''' <summary>
    ''' Runs the same Escala lookup, but only for the import code field.
    ''' </summary>
    Public Sub mskcdEscalaImp_ButtonClick()


        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Escala"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbNomeTabela = "Escala"
            glbCampo = "[cdEscala]" & _
                       "[dtEscala]" & _
                       "[dsEscala]"

            glbNomeColunas = "[Escala] [Data] [Descrição]"
            glbTamanhoColunas = "7 10 30"
            glbRetorno = "cdEscala dtEscala dsEscala"

            glbSQL = "SELECT CdEscala, dtEscala, dsEscala " & _
                     "FROM Escala " & _
                     "ORDER BY dsEscala"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' Only the first value returned is used here. Focus then returns to the field.
                mskcdEscalaImp.Text = supRetiraRetorno()
                supVoltaCampo(mskcdEscalaImp)
                ' The TAB key is sent to move on from the field after the value is filled in.
                modRotinas.SendKeys("{TAB}", False)

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    '-----------------------------------------------------------------'

End Class
