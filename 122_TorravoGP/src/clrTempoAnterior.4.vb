' Drives a screen for recording a person's prior service periods in the trgTempoServico grid,
' backed row by row by the LocHistoricoTempoServico array. Form_Load builds the screen and puts
' the mode combo in its first entry, with the name field holding a single space. Once a person is
' loaded, subDesprotejeObjetos locks the combo and lays out the grid for the chosen mode.
' sbbButtonBar_Limpa clears the data, and the state of the combo decides whether that layout is
' kept or the screen returns to mode selection. subExcluiLinha removes the current row only after
' checks against the row's flags and the HistoricoTempoServicoContr table.
Option Strict Off
Option Explicit On

Imports GPTS.DSTempo_Servico
Imports GP.Dominio
Imports System

Partial Public Class clrTempoAnterior
    Inherits SULibrary.SUControlador

    'Controles do form
    Public WithEvents lblNatureza As SUControls.ISULabel
    Public WithEvents lbldtAdmissao As SUControls.ISULabel

    'Variáveis
    Private locDorvivia As Boolean


    ''' <summary>
    ''' Whether a person is loaded is judged only by the name text after Trim, so the single space
    ''' left by Form_Load counts as empty and takes the Else branch. Both branches clear the global
    ''' person keys and disable Grava and Imprime.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            glbCdAtivo = 0
            Screen6.MousePointer = vbHourglass

            ' Resets the backing array to upper bound 0, which subExcluiLinha also treats as
            ' having no rows, and empties the grid and key fields together so the array and the
            ' grid stay in step.
            If Trim(txtNmFuncionario.Text) <> "" Then
                ReDim LocHistoricoTempoServico(0)
                trgTempoServico.Clear()
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

                ' Passing Not cboNatureza.Enabled sends True here, since subDesprotejeObjetos
                ' disabled the combo when the person was loaded. Neither layout branch then runs,
                ' so the column layout from that load is kept for the next person.
                If cboNatureza.ListIndex = 1 Then
                    Call subDesprotejeObjetos(cboNatureza.ListIndex, Not cboNatureza.Enabled)
                    ' Runs before the two lines that follow it, because it enables the name field
                    ' and the consulta button and those lines must turn them off again. Swapping
                    ' the order would leave only the matrícula path open in mode 1.
                    Call subDesProtegeMatricula()
                    txtNmFuncionario.Enabled = False
                    CmdBotaoConsultaEspecifica.Enabled = False
                    Call supVoltaCampo(txtCdMatricula)
                Else
                    Call subDesprotejeObjetos(cboNatureza.ListIndex, Not cboNatureza.Enabled)
                    CmdBotaoConsultaEspecifica.Enabled = True
                    txtNmFuncionario.Enabled = True
                    Call supVoltaCampo(txtNmFuncionario)
                End If

            Else
                ' With nobody loaded, the combo is opened again so the user can pick a mode.
                ' Columns 4, 8, 10, 14 and 16 are left read-only and every other column from 1 to
                ' 26 becomes editable.
                cboNatureza.Enabled = True
                lblNatureza.Enabled = cboNatureza.Enabled
                trgTempoServico.Column(1).Editable = True
                trgTempoServico.Column(2).Editable = True
                trgTempoServico.Column(3).Editable = True
                trgTempoServico.Column(4).Editable = False
                trgTempoServico.Column(5).Editable = True
                trgTempoServico.Column(6).Editable = True
                trgTempoServico.Column(7).Editable = True
                trgTempoServico.Column(8).Editable = False
                trgTempoServico.Column(9).Editable = True
                trgTempoServico.Column(10).Editable = False
                trgTempoServico.Column(11).Editable = True
                trgTempoServico.Column(12).Editable = True
                trgTempoServico.Column(13).Editable = True
                trgTempoServico.Column(14).Editable = False
                trgTempoServico.Column(15).Editable = True
                trgTempoServico.Column(16).Editable = False
                trgTempoServico.Column(17).Editable = True
                trgTempoServico.Column(18).Editable = True
                trgTempoServico.Column(19).Editable = True
                trgTempoServico.Column(20).Editable = True
                trgTempoServico.Column(21).Editable = True
                trgTempoServico.Column(22).Editable = True
                trgTempoServico.Column(23).Editable = True
                trgTempoServico.Column(24).Editable = True
                trgTempoServico.Column(25).Editable = True
                trgTempoServico.Column(26).Editable = True

                Call supVoltaCampo(cboNatureza)
            End If

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Imprime").Enabled = False


            ' Clears the shared person keys so later code cannot act on the person who was just
            ' cleared.
            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0
            lbldtAdmissao.Caption = ""

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the matrícula and contract fields visible and enabled. sbbButtonBar_Limpa calls it for
    ''' mode 1 and then disables the name field and the consulta button again.
    ''' </summary>
    Private Sub subDesProtegeMatricula()
        Try
            Me.txtNmFuncionario.Enabled = True
            Me.txtCdMatricula.Visible = True
            Me.txtCdMatricula.Enabled = True
            Me.mskSqContrato.Visible = True
            Me.CmdBotaoConsultaEspecifica.Enabled = True
        Catch ex As Exception
            subTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' parOpcaoCombo is the combo ListIndex, and parOrigemLimpa is True when called from a clear
    ''' while the combo is already locked. Any call enables the grid and the search controls and
    ''' locks the combo, but columns change only for mode 0 or 1 with parOrigemLimpa False.
    ''' </summary>
    Private Sub subDesprotejeObjetos(ByVal parOpcaoCombo As Short, Optional ByVal parOrigemLimpa As Boolean = False)
        Try

            Me.trgTempoServico.Enabled = True
            Me.txtNmFuncionario.Enabled = True
            Me.CmdBotaoConsultaEspecifica.Enabled = True

            Me.cboNatureza.Enabled = False
            Me.lblNatureza.Enabled = Me.cboNatureza.Enabled

            ' Mode 0 shows help buttons and the person columns. Columns 20 to 23 appear only when
            ' the Dorvivia parameter was set at load.
            If parOpcaoCombo = 0 And parOrigemLimpa = False Then
                trgTempoServico.Column(5).HelpButton = True
                trgTempoServico.Column(7).HelpButton = True
                trgTempoServico.Column(9).HelpButton = True
                trgTempoServico.Column(10).HelpButton = True
                trgTempoServico.Column(13).HelpButton = True

                Me.trgTempoServico.ColumnVisible(11) = True
                Me.trgTempoServico.ColumnVisible(12) = True
                Me.trgTempoServico.ColumnVisible(13) = True
                Me.trgTempoServico.ColumnVisible(14) = True
                Me.trgTempoServico.ColumnVisible(15) = False
                Me.trgTempoServico.ColumnVisible(16) = False
                Me.trgTempoServico.ColumnVisible(17) = False
                Me.trgTempoServico.ColumnVisible(24) = False
                Me.trgTempoServico.ColumnVisible(18) = True
                Me.trgTempoServico.ColumnVisible(19) = True
                Me.trgTempoServico.ColumnVisible(25) = True
                Me.trgTempoServico.ColumnVisible(26) = False
                If locDorvivia Then
                    trgTempoServico.ColumnVisible(20) = True
                    trgTempoServico.ColumnVisible(21) = True
                    trgTempoServico.ColumnVisible(22) = True
                    trgTempoServico.ColumnVisible(23) = True
                Else
                    trgTempoServico.ColumnVisible(20) = False
                    trgTempoServico.ColumnVisible(21) = False
                    trgTempoServico.ColumnVisible(22) = False
                    trgTempoServico.ColumnVisible(23) = False
                End If

            ElseIf parOpcaoCombo = 1 And parOrigemLimpa = False Then

                ' Mode 1 removes the help buttons, including column 14, and swaps the visible
                ' column set: 11 to 14 and 18 to 23 are hidden, and 15, 16, 17, 24 and 26 are
                ' shown.
                trgTempoServico.Column(5).HelpButton = False
                trgTempoServico.Column(7).HelpButton = False
                trgTempoServico.Column(9).HelpButton = False
                trgTempoServico.Column(10).HelpButton = False
                trgTempoServico.Column(13).HelpButton = False
                trgTempoServico.Column(14).HelpButton = False

                Me.trgTempoServico.ColumnVisible(11) = False
                Me.trgTempoServico.ColumnVisible(12) = False
                Me.trgTempoServico.ColumnVisible(13) = False
                Me.trgTempoServico.ColumnVisible(14) = False
                Me.trgTempoServico.ColumnVisible(15) = True
                Me.trgTempoServico.ColumnVisible(16) = True
                Me.trgTempoServico.ColumnVisible(17) = True
                Me.trgTempoServico.ColumnVisible(24) = True

                ' Columns 15 and 17 are drawn as buttons only in this mode. The mode 0 branch does
                ' not reset this style.
                Me.trgTempoServico.ColumnStyle(15) = ssStyleButton
                Me.trgTempoServico.ColumnStyle(17) = ssStyleButton

                Me.trgTempoServico.ColumnVisible(18) = False
                Me.trgTempoServico.ColumnVisible(19) = False
                Me.trgTempoServico.ColumnVisible(20) = False
                Me.trgTempoServico.ColumnVisible(21) = False
                Me.trgTempoServico.ColumnVisible(22) = False
                Me.trgTempoServico.ColumnVisible(23) = False
                Me.trgTempoServico.ColumnVisible(26) = True
            End If


        Catch ex As Exception
            subTrataErro(Err)


        End Try
    End Sub


    ''' <summary>
    ''' Deletes the grid row at RowIndex from LocHistoricoTempoServico. Each guard returns with at
    ''' most a message, leaving the array and the grid unchanged.
    ''' </summary>
    Private Sub subExcluiLinha()
        Dim ContLinha As Short
        Dim IndMatriculaHist As Boolean
        Dim sqContratoHist As Short

        Try

            'VERIFICA se a linha contem Tempo de serviço oriundo da contagem HistoricoTempoServico
            sqContratoHist = CShort(LocHistoricoTempoServico(trgTempoServico.RowIndex).campo29)
            IndMatriculaHist = CBool(LocHistoricoTempoServico(trgTempoServico.RowIndex).campo30)

            ' A row is refused when campo29 is 1, or when campo29 is 2 and campo30 is True. For
            ' example, campo29 = 2 with campo30 = False gets past this check.
            If (sqContratoHist = 2 And IndMatriculaHist) Or (sqContratoHist = 1) Then
                Call supSMsgBox("O período de Tempo Anterior foi Utilizado para contagem de Tempo de Serviço.", vbExclamation)
                Exit Sub
            End If

            ' Rows are deleted only in the first combo mode; in mode 1 the call returns silently.
            If cboNatureza.ListIndex = 1 Then
                Exit Sub
            End If

            ' The SQL is built by string concatenation with # date literals in mm/dd/yyyy form. A
            ' row whose campo1 is not a valid date is matched against the fixed date 01/01/1900
            ' instead.
            glbSQL = "Select * from HistoricoTempoServicoContr "

            glbSQL = glbSQL & " where cdPessoa = " & glbCdPessoa

            If Not IsDate6(LocHistoricoTempoServico(trgTempoServico.RowIndex).campo1) Then
                glbSQL = glbSQL & " and dtDe = #01/01/1900#"
            Else
                glbSQL = glbSQL & " and dtDe = #" & Format6(LocHistoricoTempoServico(trgTempoServico.RowIndex).campo1, "mm/dd/yyyy") & "#"
            End If

            ' If the recordset cannot be opened, the deletion stops with no message of its own.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynaset, glbPlataforma) Then Exit Sub

            'VERIFICA SE EXISTE HISTORICO DO TEMPO ANTERIOR NA TABELA HISTORICO

            If Not (glbSnapShot.EOF) Then
                ' Any matching record blocks the deletion. The grid gets focus back, and
                ' glbSnapShot is closed on this path and on the fall-through path.
                Call supVoltaCampo(trgTempoServico)
                Call supSMsgBox("Existe contrato com Tempo Anterior.", vbExclamation)
                glbSnapShot.Close()
                Exit Sub

            End If
            glbSnapShot.Close()


            ' The array is addressed by RowIndex, so index 0 is never a visible row and is never
            ' shifted.
            If trgTempoServico.RowIndex > 0 Then ' (Se o Numero do indice da linha posicionada do mouse existir)
                ' Each later entry is copied one slot down, field by field, and only the fields
                ' listed here move. For example, with 3 rows and row 2 deleted, the loop runs once
                ' and copies entry 3 into 2.
                For ContLinha = trgTempoServico.RowIndex + 1 To trgTempoServico.Rows

                    LocHistoricoTempoServico(ContLinha - 1).campo1 = LocHistoricoTempoServico(ContLinha).campo1
                    LocHistoricoTempoServico(ContLinha - 1).campo2 = LocHistoricoTempoServico(ContLinha).campo2
                    LocHistoricoTempoServico(ContLinha - 1).campo3 = LocHistoricoTempoServico(ContLinha).campo3
                    LocHistoricoTempoServico(ContLinha - 1).campo4 = LocHistoricoTempoServico(ContLinha).campo4
                    LocHistoricoTempoServico(ContLinha - 1).campo5 = LocHistoricoTempoServico(ContLinha).campo5
                    LocHistoricoTempoServico(ContLinha - 1).campo6 = LocHistoricoTempoServico(ContLinha).campo6
                    LocHistoricoTempoServico(ContLinha - 1).campo7 = LocHistoricoTempoServico(ContLinha).campo7
                    LocHistoricoTempoServico(ContLinha - 1).campo8 = LocHistoricoTempoServico(ContLinha).campo8
                    LocHistoricoTempoServico(ContLinha - 1).campo9 = LocHistoricoTempoServico(ContLinha).campo9
                    LocHistoricoTempoServico(ContLinha - 1).campo10 = LocHistoricoTempoServico(ContLinha).campo10
                    LocHistoricoTempoServico(ContLinha - 1).campo11 = LocHistoricoTempoServico(ContLinha).campo11
                    LocHistoricoTempoServico(ContLinha - 1).campo12 = LocHistoricoTempoServico(ContLinha).campo12
                    LocHistoricoTempoServico(ContLinha - 1).campo13 = LocHistoricoTempoServico(ContLinha).campo13
                    LocHistoricoTempoServico(ContLinha - 1).campo15 = LocHistoricoTempoServico(ContLinha).campo15
                    LocHistoricoTempoServico(ContLinha - 1).campo16 = LocHistoricoTempoServico(ContLinha).campo16
                    LocHistoricoTempoServico(ContLinha - 1).campo17 = LocHistoricoTempoServico(ContLinha).campo17
                    LocHistoricoTempoServico(ContLinha - 1).campo18 = LocHistoricoTempoServico(ContLinha).campo18
                    LocHistoricoTempoServico(ContLinha - 1).campo19 = LocHistoricoTempoServico(ContLinha).campo19
                    LocHistoricoTempoServico(ContLinha - 1).campo20 = LocHistoricoTempoServico(ContLinha).campo20
                    LocHistoricoTempoServico(ContLinha - 1).campo21 = LocHistoricoTempoServico(ContLinha).campo21
                    LocHistoricoTempoServico(ContLinha - 1).campo22 = LocHistoricoTempoServico(ContLinha).campo22
                    LocHistoricoTempoServico(ContLinha - 1).campo23 = LocHistoricoTempoServico(ContLinha).campo23
                    LocHistoricoTempoServico(ContLinha - 1).campo26 = LocHistoricoTempoServico(ContLinha).campo26
                    LocHistoricoTempoServico(ContLinha - 1).campo24 = LocHistoricoTempoServico(ContLinha).campo24
                    LocHistoricoTempoServico(ContLinha - 1).campo31 = LocHistoricoTempoServico(ContLinha).campo31
                Next
                ' Drops the last slot, which now duplicates its neighbour. In the example the
                ' upper bound goes from 3 to 2 and the grid is set to 2 rows.
                ReDim Preserve LocHistoricoTempoServico(0 To UBound6(LocHistoricoTempoServico, 1) - 1)

                ' When the last row has been removed, the upper bound is 0 and subIncluiNovaLinha
                ' supplies a fresh row, so the grid does not end up empty.
                If UBound6(LocHistoricoTempoServico, 1) = 0 Then
                    Call subIncluiNovaLinha()
                Else
                    trgTempoServico.Rows = UBound6(LocHistoricoTempoServico, 1)
                End If

                trgTempoServico.ColumnIndex = 1

            End If


        Catch ex As Exception
            subTrataErro(Err)

        End Try
    End Sub


    ''' <summary>
    ''' The setup order matters: the employee selector and the locDorvivia flag come first, then the
    ''' grid size, then the combo and the initial cleared state.
    ''' </summary>
    Public Sub Form_Load()
        Try


            ' The selector object is bound to the name, matrícula and contract controls and is
            ' released in Form_Unload.
            SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "Tempo Anterior", False)

            ' Only an exact match on glbParametro sets the flag that subDesprotejeObjetos reads to
            ' show columns 20 to 23 in mode 0.
            If glbParametro = "Dorvivia" Then
                locDorvivia = True
            Else
                locDorvivia = False
            End If

            contCodFaixaTempo = New SULibrary.clsContainer
            Call MontaContainerCodigoFaixaTempo()

            Screen6.MousePointer = vbHourglass

            Dim Cont As Short
            ' Column numbering starts at 1, which matches the Column(n) indexes used throughout
            ' the class.
            For Cont = 1 To trgTempoServico.Columns
                trgTempoServico.Column(Cont).FetchAttributes = True
            Next Cont

            Dim lngDifDeWidth As Integer
            Dim lngDifDeHeight As Integer

            ' The grid's left-plus-right and top-plus-bottom margins are measured before
            ' maximising. For example, Left 100, Width 800 and form Width 1000 give 100 + (1000 -
            ' 900) = 200, so a form maximised to 1500 wide gets a grid 1300 wide.
            If supAmbienteDesktop() Then
                lngDifDeWidth = CObj(trgTempoServico).Left + (MyBase.Form.Width - (CObj(trgTempoServico).Left + CObj(trgTempoServico).Width))

                lngDifDeHeight = CObj(trgTempoServico).Top + (MyBase.Form.Height - (CObj(trgTempoServico).Top + CObj(trgTempoServico).Height))
            End If

            Call MaximizaForm(MyBase.Form)

            ' The grid is resized only on the desktop, where the margins were measured; otherwise
            ' both values stay 0 and the grid is not touched.
            If supAmbienteDesktop() Then
                CObj(trgTempoServico).Width = MyBase.Form.Width - lngDifDeWidth
                CObj(trgTempoServico).Height = MyBase.Form.Height - lngDifDeHeight
            End If

            Call ajustaPropriedadesPadrao(MyBase.Form)

            locPrimeiraVez = True

            ' Item order sets the mode numbers that the rest of the class tests: index 0 records
            ' time on the person, and index 1 links it to a contract.
            cboNatureza.AddItem("Cadastrar Tempo Anterior na Pessoa", True)
            cboNatureza.AddItem("Vincular Tempo Anterior ao Contrato", True)
            cboNatureza.ListIndex = 0
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Imprime").Enabled = False

            trgTempoServico.Clear()
            ' A single space rather than an empty string, which sbbButtonBar_Limpa still treats as
            ' blank because it trims the text.
            txtNmFuncionario.Text = " "
            ReDim ArrayHistoricoAnterior(0)
            Screen6.MousePointer = vbDefault
            glbCdAtivo = 0


        Catch ex As Exception
            Call subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets Finalize run even when glbSnapShot was never opened or is already
    ''' closed.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        glbSnapShot.Close()
        SelecaoFuncionario.Finalize()

    End Sub

End Class
