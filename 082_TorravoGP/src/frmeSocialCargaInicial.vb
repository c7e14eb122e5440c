' Lists the eSocial initial-load events stored in ESOCIAL_EVENTOCARGAINICIAL (except S-1060) in an
' editable grid, lets the user tick rows and sends the ticked events through clseSocialCargaFila.
' Form_Load builds the grid columns, and InicializaCampos then fills one row per event and calls
' HabilitaEnvio. HabilitaEnvio queries the S-1000 status, unticks a blocked row and enables the
' "Envia" button only while some row is ticked; grid clicks and key presses run it again. Each
' send collects validation errors into one shared report that is shown at the end, and the grid is
' then reloaded so the new send dates appear.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports GP.Dominio.VO
Imports GP.DAO
Imports GP.Comum
Imports GARMETIX.eSocial.eSocialFila

Partial Public Class frmeSocialCargaInicial

    <DllImport("kernel32.dll", EntryPoint:="Sleep", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Sub Sleep(dwMilliseconds As Integer)
    End Sub

    ''' <summary>
    ''' Wraps trgGrade. Its Dados recordset holds the rows with fields Evento, Descrição, Enviar and
    ''' DataEnvio, and every method here shares its one cursor, so each row walk ends with MoveFirst
    ''' to leave the cursor at the top for the next walk.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private _LayoutUtil As clseSocialLayoutUtil
    ''' <summary>
    ''' Created on first access and kept afterwards, so RelatorioCritica gathers errors from every
    ''' event sent in one run.
    ''' </summary>
    Private Property LayoutUtil As clseSocialLayoutUtil
        Get
            If _LayoutUtil Is Nothing Then
                _LayoutUtil = New clseSocialLayoutUtil
            End If
            Return _LayoutUtil
        End Get
        Set(value As clseSocialLayoutUtil)
            _LayoutUtil = value
        End Set
    End Property

    ''' <summary>
    ''' An empty value means the S-1000 check reported nothing, and the other events may stay
    ''' ticked; any text is shown as the reason they are unticked.
    ''' </summary>
    Private locResultadoConsultaSituacaoS1000 As String

    ''' <summary>
    ''' Sends each ticked row in turn, starting at the current cursor, which HabilitaEnvio always
    ''' leaves on the first row.
    ''' </summary>
    Private Sub EnviaFilaeSocial()
        Dim fila As New clseSocialCargaFila

        Try

            ' The permission check runs before the progress window is created, so a refused user
            ' gets no window to clean up.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            InstanciaProgressoCria("Processando", 1, False, "Carga Inicial", "Enviando para o eSocial...", " ", " ", False)

            Do While Not glfGrid.Dados.EOF
                ' The checkbox value is stored as the text "True" or "False", and CBool turns it
                ' back into a Boolean.
                If CBool(glfGrid.Dados.Fields("Enviar").AsString) Then

                    InstanciaProgressoAtualiza("Carga Inicial eSocial ", "Coletando dados ", "Processando registro " & glfGrid.Dados.Fields("Evento").AsString, "", 0)

                    Dim parErro As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

                    ' Returns the validation errors found for this event; an empty list means the
                    ' event was queued without errors.
                    parErro = fila.CargaInicial(glfGrid.Dados.Fields("Evento").AsString)

                    ' DT_ENVIO is stamped whether or not errors were returned. Single quotes in
                    ' the event code are doubled so the code stays a valid SQL literal.
                    supExecutaSQL("UPDATE ESOCIAL_EVENTOCARGAINICIAL SET DT_ENVIO = GETDATE() WHERE DS_SIGLALAYOUT = '" & Replace(glfGrid.Dados.Fields("Evento").AsString, "'", "''") & "'", 0, glbDatabaseEmpresaODBC)

                    If parErro.Count > 0 Then
                        AdicionaErrosAoRelatorio(glfGrid.Dados.Fields("Evento").AsString, parErro)
                    End If

                    parErro = Nothing

                End If

                glfGrid.Dados.MoveNext()
            Loop

            ' The report opens only when at least one event added errors; otherwise a success
            ' message is shown.
            If LayoutUtil.RelatorioCritica.HasDados Then
                LayoutUtil.RelatorioCritica.RelatorioAnalitico()
            Else
                supSMsgBox("Processo concluído sem críticas ou erros.", vbInformation)
            End If

            glfGrid.Dados.MoveFirst()
            InstanciaProgressoDestroi()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a header and then one message line for each error. The header reads Evento from the
    ''' grid's current row, which during EnviaFilaeSocial is the row being sent. msgErro is an
    ''' Object, so .mensagem is resolved late at run time.
    ''' </summary>
    Private Function AdicionaErrosAoRelatorio(nomeEvento As String, listaErros As List(Of GARMETIX.eSocial.Layouts.CamposCritica))
        Dim RelatorioService As clsRelatorioService

        RelatorioService = LayoutUtil.RelatorioCritica
        RelatorioService.AdicionarCabecalho(Nothing, 0, "Falha ao gerar registro " & glfGrid.Dados.Fields("Evento").AsString)

        Dim msgErro As Object = Nothing
        For Each msgErro In listaErros
            LayoutUtil.RelatorioCritica.AdicionarMensagemRelatorio(msgErro.mensagem, "")
        Next

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the table in id order. Every row starts unticked, and a null dt_Envio
    ''' shows as "Não Enviado" instead of a formatted date.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim rs As DAORecordset = Nothing

        supCreateRecordset("SELECT  * from  ESOCIAL_EVENTOCARGAINICIAL" &
            " where DS_SIGLALAYOUT not in ('S-1060')" &
            " order by id", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, rs)

        ' Clears the old rows so a reload does not add duplicates.
        glfGrid.Dados.DeleteAll()

        Do While Not rs.EOF
            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("Evento").AsString = rs.Item("ds_SiglaLayout").Value
            glfGrid.Dados.Fields("Descrição").AsString = rs.Item("ds_Layout").Value
            glfGrid.Dados.Fields("Enviar").AsString = False
            glfGrid.Dados.Fields("DataEnvio").AsString = If(IsNull(rs.Item("dt_Envio").Value), "Não Enviado", Format6(rs.Item("dt_Envio").Value, "dd/mm/yyyy HH:MM", 0, 0))
            rs.MoveNext()
        Loop
        glfGrid.Dados.MoveFirst()
        rs.Close()

        ' The grid is rebuilt and refreshed after loading so it shows the new rows.
        glfGrid.MontaGrid()

        glfGrid.Atualiza()
        trgGrade.Enabled = True

        HabilitaEnvio()

    End Sub

    ''' <summary>
    ''' Runs after every load, click and key press, so every one of these calls asks the
    ''' communicator for the S-1000 status.
    ''' </summary>
    Private Sub HabilitaEnvio()

        Dim bHabilitouEnvio As Boolean

        ConsultaSituacaoEventoInicialS1000()

        ' When S-1000 is blocked, only the first ticked row other than S-1000 is unticked and
        ' warned about. For example, with S-1000 and S-1005 ticked, S-1005 is cleared and S-1000
        ' stays ticked, so S-1000 can be sent on its own.
        If locResultadoConsultaSituacaoS1000 <> "" Then
            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("Evento").AsString <> "S-1000" Then
                    If glfGrid.Dados.Fields("Enviar").AsString = "True" Then
                        glfGrid.Dados.Fields("Enviar").AsString = "False"
                        supSMsgBox(locResultadoConsultaSituacaoS1000 & vbCrLf & "A carga inicial para o evento " & glfGrid.Dados.Fields("Evento").AsString & ", somente será enviada após o evento S-1000 ser validado pelo eSocial. ", vbExclamation)
                        trgGrade.Refresh(0)
                        Exit While
                    End If
                End If
                glfGrid.Dados.MoveNext()
            End While
            glfGrid.Dados.MoveFirst()
        End If

        ' The send button is enabled only if at least one row is still ticked after the check
        ' above.
        bHabilitouEnvio = False

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("Enviar").AsString = "True" Then
                bHabilitouEnvio = True
                Exit While
            End If
            glfGrid.Dados.MoveNext()
        End While
        glfGrid.Dados.MoveFirst()

        sbbButtonBar.ButtonEnabled("Envia") = bHabilitouEnvio

    End Sub

    ''' <summary>
    ''' Wraps the communicator query in a progress window, because the query can take a while.
    ''' </summary>
    Private Sub ConsultaSituacaoEventoInicialS1000()

        InstanciaProgressoCria("Consulta Comunicador", 1, False, "Carga Inicial", "Acessando o Comunicador, aguarde...", "", "", False)
        locResultadoConsultaSituacaoS1000 = ValidaEventoS1000eSocial()
        InstanciaProgressoDestroi()

    End Sub
    ''' <summary>
    ''' Builds the columns. Only "Enviar" can be edited, rows cannot be added or deleted, and
    ''' sorting is off so the rows keep the table's id order. The grid is then filled.
    ''' </summary>
    Private Sub InicializaGrade()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        glfGrid.PermiteOrdenarEditavel = False

        trgGrade.Editable = True
        trgGrade.Sorted = False
        trgGrade.ExitMode = SUGridSelectionExitMode.Outside

        glfGrid.AdicionaColuna("Evento", enuGridColumnType.CaixaTexto, "Evento")

        With glfGrid.ColunaPorNome("Evento")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.Left
            .AlinhamentoTitulo = SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("Descrição", enuGridColumnType.Natural, "Descrição")

        With glfGrid.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 75
            .AlinhamentoTitulo = SUGridAlignment.None
            .AlinhamentoConteudo = SUGridAlignment.None
        End With

        glfGrid.AdicionaColuna("Enviar", enuGridColumnType.CheckBox, "Enviar")

        With glfGrid.ColunaPorNome("Enviar")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("DataEnvio", enuGridColumnType.Natural, "Data de Geração")

        With glfGrid.ColunaPorNome("DataEnvio")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        glfGrid.MontaGrid()

        InicializaCampos()

    End Sub
    ''' <summary>
    ''' Shows the status text in the progress window and pumps pending messages through DoEvents6 so
    ''' the window repaints while work runs.
    ''' </summary>
    Private Sub glfFila_Notifica(ByVal parStatus As String)
        Try

            InstanciaProgressoAtualiza(parStatus, "", "", "", 0)
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub mskdtCompetencia_Leave()
        Try

            InicializaCampos()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' InicializaCampos resets every row to unticked, so the button is set to disabled again after
    ''' the reload as well as before it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            sbbButtonBar.ButtonEnabled("Envia") = False

            InicializaCampos()

            sbbButtonBar.ButtonEnabled("Envia") = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub Form_Load()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            InicializaGrade()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The form is disabled during the send so the grid cannot change while EnviaFilaeSocial walks
    ''' it. Calling Limpa afterwards clears the ticks, shows the new send dates and resets the mouse
    ''' pointer.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Envia"
                    If supFMsgBox("Deseja realmente realizar a Carga Inicial Selecionada ? ", vbYesNo + vbQuestion, 0) = vbYes Then
                        Screen6.MousePointer = MousePointerConstants.vbHourglass

                        Me.Enabled = False
                        EnviaFilaeSocial()
                        Me.Enabled = True

                        sbbButtonBar_Limpa()
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub trgGrade_Click() Handles trgGrade.Click
        Try

            HabilitaEnvio()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggling a checkbox from the keyboard is checked again just like a mouse click.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Try

            HabilitaEnvio()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses a new queue object for each call and returns its S-1000 status text, which
    ''' HabilitaEnvio treats as blocking when it is not empty.
    ''' </summary>
    Public Function ValidaEventoS1000eSocial() As String
        Dim fila As New clseSocialCargaFila

        Return fila.ConsultaSituacaoEventoInicialS1000
    End Function
End Class
