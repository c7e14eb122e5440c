' Loads, validates and saves one InstalacaoGeral configuration record: the "uses positions and
' salaries" flag, two MotivoEvolucao reason codes (range and position) and the staffing-table
' level. Form_Load arms glfPrimeiraVez, and the first Form_Paint calls Leitura, which fills the
' controls and locks the flag or the level when existing data depends on them. Lookup buttons and
' Leave handlers check each code against its table and show its description. sbbButtonBar_Grava
' inserts or updates the record inside a transaction and logs the values read before the write.
' Limpa simply reruns Leitura.
Imports SULibrary
Imports VBLibrary
Imports GP.clsQuadroVagas
Imports System.Windows.Forms
Public Class clrCustomCargo
    Inherits SUControlador
    ''' <summary>
    ''' Set to True in Form_Load and cleared after the first Paint, so Leitura runs once per load
    ''' even though Paint fires many times.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean
    Public WithEvents chkInUsoCargosSalarios As SUControls.ISUCheckBox
    Public WithEvents mskcdMotivoFaixa As SUControls.ISUMask
    Public WithEvents mskCdMotivoCargo As SUControls.ISUMask
    Public WithEvents msknrNivel As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub Leitura()
        Dim rstLeitura As DAORecordset
        ' If the recordset cannot be opened, nothing is loaded and the controls keep whatever they
        ' showed before.
        If supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rstLeitura) Then
            Try
                ' The flag is set only when a row exists; with no row it keeps its current state.
                If Not rstLeitura.EOF Then
                    chkInUsoCargosSalarios.Checked = (rstLeitura("InUsoCargosSalarios").Value = "S")
                End If
                ' Once the flag is on and at least one employee has nrSequenciaFaixa > 0, the flag
                ' cannot be changed here. Nothing in this class sets Enabled back to True, so a
                ' later Limpa does not unlock it.
                If chkInUsoCargosSalarios.Checked AndAlso TemFuncionarioComFaixa() Then
                    chkInUsoCargosSalarios.Enabled = False
                End If
                ' A null code is shown as 0. Code 0 means no reason, so the description is cleared
                ' instead of looked up. For example, a null cdMotivoEvolucaoFaixa gives Text "0"
                ' and an empty Description.
                mskcdMotivoFaixa.Text = If(IsNull(rstLeitura("cdMotivoEvolucaoFaixa").Value), 0, rstLeitura("cdMotivoEvolucaoFaixa").Value)
                mskCdMotivoCargo.Text = If(IsNull(rstLeitura("cdMotivoEvolucaoCargo").Value), 0, rstLeitura("cdMotivoEvolucaoCargo").Value)
                If mskcdMotivoFaixa.Text = "0" Then
                    mskcdMotivoFaixa.Description = ""
                Else
                    mskcdMotivoFaixa.Description = procuraMotivoEvolucao(mskcdMotivoFaixa.Text)
                End If
                If mskCdMotivoCargo.Text = "0" Then
                    mskCdMotivoCargo.Description = ""
                Else
                    mskCdMotivoCargo.Description = procuraMotivoEvolucao(mskCdMotivoCargo.Text)
                End If
                msknrNivel.Text = rstLeitura("nrNivelQuadroLotacao").Value
                ' The level is looked up within the main organogram, glbcdOrganogramaPrincipal,
                ' the same scope the level lookup button and Leave handler use.
                msknrNivel.Description = ProcuraNivel(glbcdOrganogramaPrincipal, msknrNivel.Text)
                ' The level is read-only while VerificaQuadro reports an existing staffing table
                ' for glbDtRef.
                msknrNivel.Enabled = Not VerificaQuadro()

                ' The Save button follows supPermiteGravacao for this form. Grava still checks
                ' authorization separately.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)


                supVoltaCampo(mskcdMotivoFaixa)
            Finally
                ' Closing in Finally releases the recordset even if a description lookup throws.
                rstLeitura.Close()
            End Try
        End If
    End Sub

    Public Sub chkInUsoCargosSalarios_Leave()
        Try
            supValidaCampo(chkInUsoCargosSalarios)
        Catch ex As Exception
            ' Errors are passed to supTrataErro, so they never escape the event handler. The other
            ' handlers follow the same pattern.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez Then
                Leitura()
                glfPrimeiraVez = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supConsultaTabela reads its table, columns, return field, SQL and connection from the shared
    ''' glb* globals, so all of them must be set before the call. The chosen code comes back in
    ''' glbItemSelect. The query excludes system reasons (inSistema = 'S'), matching the filter in
    ''' procuraMotivoEvolucao.
    ''' </summary>
    Public Sub mskCdMotivoCargo_ButtonClick()
        Try
            glbTituloConsulta = "Motivo Evolução Salarial / Cargo"
            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo]@[DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"
            glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen: the field is reselected and the
            ' handler stops. A chosen code is followed by a TAB keystroke to move past the field.
            If glbItemSelect <> "" Then
                mskCdMotivoCargo.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdMotivoCargo)
                Exit Sub
            End If
            If mskCdMotivoCargo.Text = "" Then
                supVoltaCampo(mskCdMotivoCargo)
                mskCdMotivoCargo.Description = ""
            Else
                mskCdMotivoCargo.Description = procuraMotivoEvolucao(mskCdMotivoCargo.Text)
                ' An empty description means the code matched no non-system row in MotivoEvolucao.
                If mskCdMotivoCargo.Description = "" Then
                    supSMsgBox("Motivo de Progressão do Cargo não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdMotivoCargo)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the position lookup, but it fills the salary-range reason field.
    ''' </summary>
    Public Sub mskcdMotivoFaixa_ButtonClick()
        Try
            glbTituloConsulta = "Motivo Evolução Salarial / Cargo"
            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo]@[DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"
            glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdMotivoFaixa.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdMotivoFaixa)
                Exit Sub
            End If
            If mskcdMotivoFaixa.Text = "" Then
                supVoltaCampo(mskcdMotivoFaixa)
                mskcdMotivoFaixa.Description = ""
            Else
                mskcdMotivoFaixa.Description = procuraMotivoEvolucao(mskcdMotivoFaixa.Text)
                If mskcdMotivoFaixa.Description = "" Then
                    supSMsgBox("Motivo de Progressão da Faixa não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdMotivoFaixa)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrNivel_ButtonClick()
        Try
            ' The organogram is passed to ConsultaTabela through the shared glbParametro. Unlike
            ' the reason lookups, no TAB is sent afterwards.
            glbParametro = glbcdOrganogramaPrincipal
            ConsultaTabela("Nivel", "")
            If glbItemSelect <> "" Then
                msknrNivel.Text = glbItemSelect
            Else
                supVoltaCampo(msknrNivel)
                Exit Sub
            End If
            If msknrNivel.Text = "" Then
                supVoltaCampo(msknrNivel)
            Else
                msknrNivel.Description = ProcuraNivel(glbcdOrganogramaPrincipal, msknrNivel.Text)
                supVoltaCampo(msknrNivel)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim stSQL As String
        Dim rstLeitura As DAORecordset
        Try
            ' The current row is reread. It decides between INSERT and UPDATE and supplies the old
            ' values for the audit log.
            If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rstLeitura) Then
                Exit Sub
            End If
            ' Both reason codes must be filled before saving. The level is not checked here.
            If Not supCampoPreenchido(mskcdMotivoFaixa) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdMotivoCargo) Then
                Exit Sub
            End If
            ' Authorization is checked before the transaction opens, so a refusal leaves nothing
            ' to roll back.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            supBeginTrans()
            Try
                ' Val turns each text into a number, so an empty level saves as 0. The flag is
                ' written as "S" or "N" inside double quotes, with supDuplicaAspas doubling any
                ' embedded quotes.
                If rstLeitura.EOF Then
                    stSQL = String.Format("INSERT INTO InstalacaoGeral 
                        (
                            InUsoCargosSalarios
                            ,cdMotivoEvolucaoFaixa
                            ,cdMotivoEvolucaoCargo
                            ,nrNivelQuadroLotacao
                        )
                        VALUES 
                        (
                            ""{0}""
                            ,{1}
                            ,{2}
                            ,{3}
                        )",
                                   supDuplicaAspas(If(chkInUsoCargosSalarios.Checked, "S", "N")),
                                   Val(Me.mskcdMotivoFaixa.Text),
                                   Val(Me.mskCdMotivoCargo.Text),
                                   Val(Me.msknrNivel.Text))
                Else
                    ' The UPDATE has no WHERE clause, so it writes every row in InstalacaoGeral.
                    stSQL = String.Format("UPDATE InstalacaoGeral SET 
                        InUsoCargosSalarios = ""{0}""
                        ,cdMotivoEvolucaoFaixa = {1}
                        ,cdMotivoEvolucaoCargo = {2}
                        ,nrNivelQuadroLotacao = {3}",
                                   supDuplicaAspas(If(chkInUsoCargosSalarios.Checked, "S", "N")),
                                   Val(Me.mskcdMotivoFaixa.Text),
                                   Val(Me.mskCdMotivoCargo.Text),
                                   Val(Me.msknrNivel.Text))
                End If
                ' If the statement fails, the transaction is rolled back and the method exits
                ' without a message of its own.
                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' The audit text carries the values read before the write, not the new ones, and
                ' it omits the level.
                supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoGeral-InUsoCargosSalarios:" & rstLeitura("InUsoCargosSalarios").Value & " ;cdMotivoEvolucaoFaixa:" & rstLeitura("cdMotivoEvolucaoFaixa").Value & " ;cdMotivoEvolucaoCargo:" & rstLeitura("cdMotivoEvolucaoCargo").Value)
                supCommitTrans()
            Catch ex As Exception
                ' Rolling back here and then rethrowing lets the outer Catch report the error
                ' after the transaction is undone.
                supRollback()
                Throw
            End Try
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Clearing means discarding edits by reloading the saved record.
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' The first-time flag is set here, but the read is deferred to the first Paint.
            ajustaPropriedadesPadrao(Form)
            glfPrimeiraVez = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdMotivoCargo_Leave()
        Try
            ' Validation stops at the first failing check. The description lookup runs only for a
            ' filled field.
            If Not supValidaCampo(mskCdMotivoCargo) Then Exit Sub
            If Not supCampoPreenchido(mskCdMotivoCargo) Then Exit Sub
            mskCdMotivoCargo.Description = procuraMotivoEvolucao(mskCdMotivoCargo.Text)
            If mskCdMotivoCargo.Description = "" Then
                supSMsgBox("Motivo de Progressão do Cargo não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdMotivoCargo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMotivoFaixa_Leave()
        Try
            If Not supValidaCampo(Me.mskcdMotivoFaixa) Then Exit Sub
            If Not supCampoPreenchido(Me.mskcdMotivoFaixa) Then Exit Sub
            mskcdMotivoFaixa.Description = procuraMotivoEvolucao(Me.mskcdMotivoFaixa.Text)
            If mskcdMotivoFaixa.Description = "" Then
                supSMsgBox("Motivo de Progressão da Faixa não cadastrado.", vbExclamation)
                supVoltaCampo(Me.mskcdMotivoFaixa)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrNivel_Leave()
        Try
            ' Unlike the reason fields, the level is not required to be filled before its lookup.
            If Not supValidaCampo(msknrNivel) Then Exit Sub
            msknrNivel.Description = ProcuraNivel(glbcdOrganogramaPrincipal, msknrNivel.Text)
            If msknrNivel.Description = "" Then
                supSMsgBox("Nível não Cadastrado.", vbExclamation)
                supVoltaCampo(msknrNivel)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Callers pass control Text into the Integer parameter, which relies on implicit conversion;
    ''' non-numeric text throws, and the caller's handler catches it. The query uses glbDataBase,
    ''' not the company database. It returns an empty string when the query fails, no row matches,
    ''' or the reason is a system one.
    ''' </summary>
    Private Function procuraMotivoEvolucao(PcdMotivo As Integer) As String
        Dim rstLeitura As DAORecordset
        If Not supCreateRecordset(String.Format("SELECT dsMotivo FROM MotivoEvolucao WHERE inSistema <> 'S' AND cdMotivo = {0}", PcdMotivo), 0, glbDataBase _
            , glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, rstLeitura) Then
            Return ""
        End If
        Try
            If Not rstLeitura.EOF Then
                Return rstLeitura("dsMotivo").Value
            End If
        Finally
            rstLeitura.Close()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns True when any employee has a salary-range sequence above zero. A failed query counts
    ''' as False.
    ''' </summary>
    Private Function TemFuncionarioComFaixa() As Boolean
        Dim rstLeitura As DAORecordset
        If Not supCreateRecordset("SELECT COUNT(cdMatricula) AS numero FROM Funcionario WHERE nrSequenciaFaixa > 0", 0, glbDataBaseEmpresa _
            , glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rstLeitura) Then
            Return False
        End If
        Try
            If Not rstLeitura.EOF Then
                Return rstLeitura("Numero").Value > 0
            End If
        Finally
            rstLeitura.Close()
        End Try
        Return False
    End Function

    Private Function VerificaQuadro() As Boolean
        Dim oTemp As New clsQuadroVagas
        ' The arguments 0, 0 and glbDtRef are passed as they stand to clsQuadroVagas. The True or
        ' False result alone decides whether Leitura locks the level field.
        Return oTemp.ValidaSeExisteQuadroVagasLotacao(0, 0, glbDtRef)
    End Function

    Public Sub New(parForm As SUControls.ISUForm)
        ' The form is handed to SUControlador, and the Form property used in Leitura and Form_Load
        ' comes from that base.
        MyBase.New(parForm)
    End Sub
End Class
