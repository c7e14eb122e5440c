' Maintains the responsible person for an environmental register, keyed by NIT number, in
' PppResponsavelRegAmbiental, together with that person's date periods in PppPeriodoRegAmbiental.
' The user enters a NIT, picks one from a lookup, or steps through the stored NITs in numeric
' order. ReabreArquivo then loads the header fields and fills glfMovimento, which feeds the grid
' through Fetch and is updated by CellValidate. Grava checks that no two periods overlap. It then
' deletes and reinserts the header and all period rows in one transaction. Exclui deletes both
' inside a transaction, and Limpa_form resets the form and the array to the empty state.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SULibrary

Public Class clrRespRegAmbiental
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Set True in Form_Load and reset to 0 on the first Form_Paint, so the form is cleared only
  ''' once, after it is first shown.
  ''' </summary>
  Private glfPrimeiraVez As Short

  ''' <summary>
  ''' Period rows backing the grid. Index 0 is never used, rows run from 1 to UBound, and
  ''' trgMovimento.Rows is kept equal to UBound. Campo1 is the start date and Campo2 the end date,
  ''' both held as display strings.
  ''' </summary>
  Private glfMovimento() As typQualquer

  Public WithEvents mskNrNIT As SUControls.ISUMask
  Public WithEvents txtNmFuncionario As SUControls.ISUMask
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents cmdFuncionarioAnterior As SUControls.ISUCommandButton
  Public WithEvents cmdFuncionarioPrimeiro As SUControls.ISUCommandButton
  Public WithEvents cmdFuncionarioProximo As SUControls.ISUCommandButton
  Public WithEvents cmdFuncionarioUltimo As SUControls.ISUCommandButton
  Public WithEvents trgMovimento As SUControls.ISUGrid
  Public WithEvents txtnrConselho As SUControls.ISUMask

  ''' <summary>
  ''' Opens the shared lookup dialog over the responsible table. The lookup is configured entirely
  ''' through global variables, and the chosen NrNIT comes back in glbItemSelect.
  ''' </summary>
  Public Sub mskNrNIT_ButtonClick()

    Try

      Screen6.MousePointer = MousePointerConstants.vbHourglass
      ' Platform 1 passes a database name with no connect string; any other platform passes the
      ' ODBC connect string instead, so only one of the two globals is set.
      If glbPlataforma = 1 Then

        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

      End If

      glbTituloConsulta = "Responsável Registro Ambiental"
      glbNomeTabela = "PppResponsavelRegAmbiental"
      glbCampo = "[NrNIT] [NmResponsavel]"
      glbNomeColunas = "[NIT] [Nome]"
      glbRetorno = "NrNIT"

      glbSQL = "SELECT distinct NrNIT, NmResponsavel " &
               "FROM PppResponsavelRegAmbiental " &
               "ORDER BY NmResponsavel"

      supConsultaTabela("", Nothing)
      ' An empty glbItemSelect means the lookup was cancelled, so focus returns to the NIT field
      ' and nothing is loaded.
      If glbItemSelect <> "" Then
        mskNrNIT.Text = glbItemSelect

      Else
        supVoltaCampo(mskNrNIT)
        Exit Sub

      End If

      If mskNrNIT.Text = "" Then
        supVoltaCampo(mskNrNIT)

      Else
        ' Loads the chosen record, which also locks the NIT field, and then moves the user on to
        ' the name field.
        ReabreArquivo()
        supVoltaCampo(txtNmFuncionario)

      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  Public Sub sbbButtonBar_Exclui()

    Try

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' Confirmation is asked before the permission check, so a user without rights still sees the
      ' prompt first.
      If supConfirmaExclusao() = False Then
        Exit Sub
      End If
      If supVerificaAutorizacao(sbbButtonBar.Menu,
                                                            "Exclui") = False Then
        Exit Sub
      End If

      Try
        ' Both deletes run in one transaction, so the header and its periods disappear together or
        ' not at all. A failed statement rolls back and returns; an exception rolls back and is
        ' rethrown to the outer handler.
        Call supBeginTrans()

        ' Val turns the masked NIT into a number, so an empty field becomes 0 in the WHERE clause.
        If Not supCreateRecordset(
            String.Format("DELETE" & vbNewLine &
            "                        FROM PppResponsavelRegAmbiental" & vbNewLine &
            "                        WHERE nrNIT = {0}", Val(mskNrNIT.Text)),
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.SQLExecute,
            glbPlataforma
          ) Then
          supRollback()
          Exit Sub
        End If

        If Not supCreateRecordset(
            String.Format("DELETE" & vbNewLine &
            "                        FROM PppPeriodoRegAmbiental" & vbNewLine &
            "                        WHERE nrNIT = {0}", Val(mskNrNIT.Text)),
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.SQLExecute,
            glbPlataforma
          ) Then
          supRollback()
          Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXCPppResponsavelRegAmbiental - NIT: " & mskNrNIT.Text)
        supCommitTrans()

      Catch ex As Exception
        supRollback()
        Throw

      End Try

      ' Clears the whole form only after a successful commit; early exits leave the record on
      ' screen.
      supLimpaForm(Me.Form)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  ''' <summary>
  ''' Steps to the nearest stored NIT below the current one. For example, with NITs 100, 200 and 300
  ''' stored and 200 shown, it loads 100. The button stays disabled while the queries run and is
  ''' re-enabled on each normal exit path.
  ''' </summary>
  Public Sub cmdFuncionarioAnterior_Click()

    Dim lRc As DAORecordset

    Try

      cmdFuncionarioAnterior.Enabled = False
      ' The first query only probes whether the table has any row, so an empty table can be
      ' reported separately from having no lower NIT.
      If Not supCreateRecordset("SELECT DISTINCT TOP 1 NrNIT FROM PppResponsavelRegAmbiental",
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc
                             ) Then
        cmdFuncionarioAnterior.Enabled = True
        Exit Sub
      End If

      If lRc.EOF Then
        cmdFuncionarioAnterior.Enabled = True
        supSMsgBox("Tabela vazia.", vbExclamation)
        Exit Sub

      Else
        lRc.Close()
        lRc = Nothing

      End If

      ' MAX(NrNIT) below the current value picks the previous NIT. When none exists, MAX yields no
      ' match, the result is EOF, and the method returns silently without changing the form.
      If Not supCreateRecordset(
          String.Format("SELECT distinct NrNIT" & vbNewLine &
          "                    FROM PppResponsavelRegAmbiental" & vbNewLine &
          "                    WHERE NrNIT IN (" & vbNewLine &
          "                        SELECT DISTINCT MAX(NrNIT) FROM PppResponsavelRegAmbiental WHERE NrNIT < {0})", Val(mskNrNIT.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLOpenForwardOnly, glbPlataforma, lRc) Then
        cmdFuncionarioAnterior.Enabled = True
        Exit Sub
      End If

      If lRc.EOF Then
        cmdFuncionarioAnterior.Enabled = True
        Exit Sub

      Else
        mskNrNIT.Text = lRc.Item("NrNIT").Value

      End If

      ReabreArquivo()
      cmdFuncionarioAnterior.Enabled = True

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      If lRc Is Nothing Then
      Else
        lRc.Close()

      End If
      lRc = Nothing

    End Try
  End Sub

  ''' <summary>
  ''' Loads the lowest NrNIT. An empty table simply leaves the form unchanged, with no message.
  ''' </summary>
  Public Sub cmdFuncionarioPrimeiro_Click()

    Dim lRc As DAORecordset

    Try

      cmdFuncionarioPrimeiro.Enabled = False
      If Not supCreateRecordset(
                            "SELECT TOP 1 NrNIT FROM PppResponsavelRegAmbiental ORDER BY NrNIT",
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc
                            ) Then
        cmdFuncionarioPrimeiro.Enabled = True
        Exit Sub
      End If

      If lRc.RecordCount > 0 Then
        mskNrNIT.Text = lRc.Item("NrNIT").Value
        ReabreArquivo()

      End If

      cmdFuncionarioPrimeiro.Enabled = True

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      If lRc Is Nothing Then
      Else
        lRc.Close()

      End If
      lRc = Nothing

    End Try
  End Sub

  ''' <summary>
  ''' Mirror of the previous-record handler. Ordering by NrNIT and taking TOP 1 among NITs greater
  ''' than the current one gives the next NIT, for example 300 after 200.
  ''' </summary>
  Public Sub cmdFuncionarioProximo_Click()

    Dim lRc As DAORecordset

    Try

      cmdFuncionarioProximo.Enabled = False
      If Not supCreateRecordset("SELECT DISTINCT TOP 1 NrNIT FROM PppResponsavelRegAmbiental",
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc
                             ) Then
        cmdFuncionarioProximo.Enabled = True
        Exit Sub
      End If

      ' The emptiness test here uses RecordCount = 0, while the previous-record handler uses EOF;
      ' either gives the same outcome for the message.
      If lRc.RecordCount = 0 Then
        cmdFuncionarioProximo.Enabled = True
        supSMsgBox("Tabela vazia.", vbExclamation)
        Exit Sub

      Else
        lRc.Close()
        lRc = Nothing

      End If

      If Not supCreateRecordset(
          String.Format("SELECT DISTINCT TOP 1 *" & vbNewLine &
          "                    FROM PppResponsavelRegAmbiental" & vbNewLine &
          "                    WHERE NrNIT > {0}" & vbNewLine &
          "                    ORDER BY NrNIT",
                            Val(mskNrNIT.Text)),
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc
                            ) Then
        cmdFuncionarioProximo.Enabled = True
        Exit Sub
      End If

      If lRc.RecordCount = 0 Then
        cmdFuncionarioProximo.Enabled = True
        Exit Sub

      Else
        mskNrNIT.Text = lRc.Item("NrNIT").Value

      End If

      ReabreArquivo()
      cmdFuncionarioProximo.Enabled = True

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      If lRc Is Nothing Then
      Else
        lRc.Close()

      End If
      lRc = Nothing

    End Try
  End Sub

  ''' <summary>
  ''' Sorting by NrNIT in descending order and taking TOP 1 gives the highest stored NIT.
  ''' </summary>
  Public Sub cmdFuncionarioUltimo_Click()

    Dim lRc As DAORecordset

    Try

      cmdFuncionarioUltimo.Enabled = False
      If Not supCreateRecordset(
                            "SELECT DISTINCT TOP 1 * FROM PppResponsavelRegAmbiental" &
                            " ORDER BY NrNIT DESC",
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc
                            ) Then
        cmdFuncionarioUltimo.Enabled = True
        Exit Sub
      End If

      If lRc.RecordCount > 0 Then
        mskNrNIT.Text = lRc.Item("NrNIT").Value
        ReabreArquivo()

      End If

      cmdFuncionarioUltimo.Enabled = True

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      If lRc Is Nothing Then
      Else
        lRc.Close()

      End If
      lRc = Nothing

    End Try
  End Sub

  ''' <summary>
  ''' Validates the grid, checks permission, and then replaces the stored record wholesale. The
  ''' header and every period for this NIT are deleted and then reinserted from the form and
  ''' glfMovimento.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    Try

      Dim lX As Short

      Screen6.MousePointer = MousePointerConstants.vbHourglass
      ' The overlap check stops at the first row whose start date is empty, so only the leading
      ' filled rows are checked here. A conflict aborts the save before any database work starts.
      For lX = 1 To UBound6(glfMovimento, 1)

        If glfMovimento(lX).Campo1 = "" Then
          Exit For
        Else
          glbItemSelect = Verifica_Intervalos_Grid(lX)
          If glbItemSelect <> "OK" Then
            supSMsgBox("Existe conflito entre os Intervalos dos períodos", vbExclamation)
            supVoltaCampo(trgMovimento)
            Exit Sub
          End If

        End If

      Next

      If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
        Exit Sub
      End If

      Try
        Call supBeginTrans()

        ' Delete then insert, rather than update, so the same code works for both a new NIT and an
        ' existing one.
        If Not supCreateRecordset("DELETE " &
                         " FROM PppResponsavelRegAmbiental " &
                         "WHERE nrNIT = " & Val(mskNrNIT.Text),
                         0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC,
                         TipoRecordset.SQLExecute,
                         glbPlataforma
                         ) Then
          supRollback()
          Exit Sub
        End If

        ' String values are wrapped in double quotes, and supDuplicaAspas is applied to the
        ' trimmed text before it is placed between them.
        If Not supCreateRecordset(
          "INSERT INTO PppResponsavelRegAmbiental (" &
                 "nrNIT, " &
                 "nrRegConselho, " &
                 "nmResponsavel)" &
          "VALUES (" &
                     Val(mskNrNIT.Text) & ", " &
                     """" & supDuplicaAspas(Trim(txtnrConselho.Text)) & """, " &
                     """" & supDuplicaAspas(Trim(txtNmFuncionario.Text)) & """)",
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.SQLExecute,
                    glbPlataforma
                    ) Then
          supRollback()
          Exit Sub
        End If

        If Not supCreateRecordset("DELETE " &
             " FROM PppPeriodoRegAmbiental " &
             "WHERE nrNIT = " & Val(mskNrNIT.Text),
             0,
             glbDataBaseEmpresa,
             glbDatabaseEmpresaODBC,
             TipoRecordset.SQLExecute,
             glbPlataforma
             ) Then
          supRollback()
          Exit Sub
        End If

        ' Unlike the validation loop, this loop skips blank rows instead of stopping at them, so
        ' every row with a start date is written.
        For lX = 1 To UBound6(glfMovimento, 1)
          If Trim(glfMovimento(lX).Campo1) <> "" Then

            If Not supCreateRecordset(
            "INSERT INTO PppPeriodoRegAmbiental (" &
                   "nrNIT, " &
                   "DtInicio, " &
                   "DtFim)" &
            "VALUES (" &
                   Val(mskNrNIT.Text) & ",#" & Format6(glfMovimento(lX).Campo1, "mm/dd/yyyy", 0, 0) & "#" &
                   ",#" & Format6(glfMovimento(lX).Campo2, "mm/dd/yyyy", 0, 0) & "#" &
                   ")",
                     0,
                     glbDataBaseEmpresa,
                     glbDatabaseEmpresaODBC,
                     TipoRecordset.SQLExecute,
                     glbPlataforma
                     ) Then
              supRollback()
              Exit Sub
            End If

          End If
        Next

        supLogAtualizacao(sbbButtonBar.Menu, "INCPppResponsavelRegAmbiental - NIT: " & mskNrNIT.Text)
        supCommitTrans()

      Catch ex As Exception
        supRollback()
        Throw

      End Try

      ' The form is cleared only after a successful commit.
      supLimpaForm(Me.Form)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  Public Sub sbbButtonBar_Limpa()

    Try

      Limpa_form()

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Removes the grid's current row from glfMovimento by shifting later entries down one slot and
  ''' trimming the last one. For example, with 3 rows and row 2 deleted, entry 3 moves to 2 and
  ''' UBound drops to 2.
  ''' </summary>
  Private Sub ExcluiLinha()

    Dim lX As Integer

    ' Row index 0 or less means no data row is selected, since data starts at index 1.
    If Me.trgMovimento.RowIndex <= 0 Then
      Exit Sub
    End If

    For lX = Me.trgMovimento.RowIndex + 1 To Me.trgMovimento.Rows
      glfMovimento(lX - 1) = glfMovimento(lX)

    Next

    ReDim Preserve glfMovimento(UBound6(glfMovimento, 1) - 1)

    ' Deleting the only row leaves UBound 0, so a blank row is added to keep at least one editable
    ' line in the grid.
    If UBound6(glfMovimento, 1) = 0 Then
      Call IncluiNovaLinha()

    Else
      Me.trgMovimento.Rows = UBound6(glfMovimento, 1)
      Me.trgMovimento.Refresh(0)

    End If
  End Sub

  Public Sub Form_Load()

    Try

      Call ajustaPropriedadesPadrao(Me.Form)

      Screen6.MousePointer = MousePointerConstants.vbHourglass
      ' Only sets the flag; the actual clearing is left to the first Form_Paint.
      glfPrimeiraVez = True

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  Public Sub Form_Paint()

    Try

      ' glfPrimeiraVez is a Short, so True is stored as -1 and compared as -1. After the first
      ' paint it holds 0, and later paints do nothing.
      If glfPrimeiraVez = True Then
        glfPrimeiraVez = 0
        Limpa_form()

      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Appends one empty period entry and grows the grid to match. The grid reads the new row's text
  ''' through Fetch when it refreshes.
  ''' </summary>
  Private Sub IncluiNovaLinha()

    ReDim Preserve glfMovimento(UBound6(glfMovimento, 1) + 1)
    Me.trgMovimento.Rows = UBound6(glfMovimento, 1)
    Me.trgMovimento.Refresh(0)

  End Sub

  ''' <summary>
  ''' Resets the form to its entry state: the NIT field is empty, editable and focused, and saving
  ''' and deleting are disabled until a record is loaded.
  ''' </summary>
  Private Sub Limpa_form()

    Try

      ' Lets pending window messages run before the controls are reset.
      Call DoEvents6()

      txtnrConselho.Text = ""
      txtNmFuncionario.Text = ""
      mskNrNIT.Text = ""
      mskNrNIT.Enabled = True
      supVoltaCampo(mskNrNIT)

      'Desabilita os Botões da Barra de Ferramentas
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False

      ' ReDim without Preserve discards every period, leaving only the unused slot 0, and the grid
      ' is set to zero rows.
      ReDim glfMovimento(0)
      trgMovimento.Rows = 0
      trgMovimento.Refresh(0)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' On leaving the NIT field, an empty or zero value is normalised to "0" and nothing is loaded.
  ''' Otherwise the number must pass supValidaPis before the record is opened.
  ''' </summary>
  Public Sub mskNrNIT_Leave()

    Try

      If supValidaCampo(mskNrNIT) = False Then
        Exit Sub
      End If
      If (mskNrNIT.Text = "") Or (Val(mskNrNIT.Text) = 0) Then
        mskNrNIT.Text = "0"
        Exit Sub

      End If

      ' An invalid NIT shows a message and returns focus to the field without loading anything.
      If Not supValidaPis(mskNrNIT.Text) Then
        supSMsgBox("Número NIT Inválido", vbExclamation)
        supVoltaCampo(mskNrNIT)

      Else
        ReabreArquivo()

      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Loads the header for the current NIT and its periods ordered by start date, and makes the form
  ''' ready for editing. A NIT with no stored header still gets one blank period row, so new records
  ''' can be entered.
  ''' </summary>
  Private Sub ReabreArquivo()

    Dim lRc1 As DAORecordset
    Dim lRc2 As DAORecordset

    Try

      'Habilita os Botões da Barra de Ferramentas dependendo dos direitos do usuário
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

      ' The key is locked while editing; only Limpa_form makes it editable again.
      mskNrNIT.Enabled = False
      ' Resets the period array before the queries, so a failed query leaves an empty grid model.
      ReDim glfMovimento(0)

      If Not supCreateRecordset(
        String.Format("SELECT DISTINCT *" & vbNewLine &
        "                    FROM PppResponsavelRegAmbiental" & vbNewLine &
        "                    WHERE nrNIT = {0}", Val(mskNrNIT.Text)),
        0,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        TipoRecordset.SQLOpenForwardOnly,
        glbPlataforma,
        lRc1
        ) Then
        Exit Sub

      End If

      If Not supCreateRecordset(
          String.Format("SELECT DISTINCT *" & vbNewLine &
          "                    FROM PppPeriodoRegAmbiental" & vbNewLine &
          "                    WHERE nrNIT = {0}" & vbNewLine &
          "                    ORDER BY DtInicio",
                            Val(mskNrNIT.Text)),
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.SQLOpenForwardOnly,
                            glbPlataforma,
                            lRc2
                           ) Then
        Exit Sub

      End If

      If lRc1.EOF = False Then
        txtNmFuncionario.Text = lRc1.Item("nmResponsavel").Value
        txtnrConselho.Text = lRc1.Item("NrRegConselho").Value

        If lRc2.EOF = False Then
          ' Moving to the last record and back fills in the DAO RecordCount, which is then used to
          ' size glfMovimento exactly. With 3 stored periods, UBound becomes 3 and rows 1 to 3 are
          ' filled.
          lRc2.MoveLast(0)
          lRc2.MoveFirst()
          ReDim glfMovimento(lRc2.RecordCount)

          Dim lX As Integer
          For lX = 1 To lRc2.RecordCount
            ' Dates are shown in day/month/year order; this is the text that CellValidate and
            ' Verifica_Intervalos_Grid later read.
            glfMovimento(lX).Campo1 = Format6(lRc2.Item("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            glfMovimento(lX).Campo2 = Format6(lRc2.Item("dtFim").Value, "dd/mm/yyyy", 0, 0)
            lRc2.MoveNext()

          Next

          Me.trgMovimento.Rows = UBound6(glfMovimento, 1)
          Me.trgMovimento.Refresh(0)
        Else
          IncluiNovaLinha()
          Me.trgMovimento.Refresh(0)

        End If

      Else
        IncluiNovaLinha()
        Me.trgMovimento.Refresh(0)

      End If

    Finally
      If lRc1 Is Nothing Then
      Else
        lRc1.Close()

      End If
      lRc1 = Nothing
      If lRc2 Is Nothing Then
      Else
        lRc2.Close()

      End If
      lRc2 = Nothing

    End Try
  End Sub

  Public Sub trgMovimento_CellChange()

    Try

      supTGCellChange(trgMovimento)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Stops the user from entering the end-date column while the start date of that row is still
  ''' empty, by sending focus back to column 1.
  ''' </summary>
  Public Sub trgMovimento_Click()

    Try

      Dim lCol As Integer

      lCol = trgMovimento.ColumnIndex
      If lCol = 2 Then
        If glfMovimento(trgMovimento.RowIndex).Campo1 = "" Then
          trgMovimento.ColumnIndex = 1
        End If

      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  Public Sub trgMovimento_ColumnChange()

    ' Help context IDs are only assigned when running in the desktop environment.
    If supAmbienteDesktop() = False Then
      Exit Sub
    End If

    Try

      Select Case trgMovimento.ColumnIndex

        Case 1
          trgMovimento.HelpContextID = 335040

        Case 2
          trgMovimento.HelpContextID = 335050

      End Select

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' The grid does not store cell text; it asks for each cell here and gets it from glfMovimento by
  ''' row. Column 1 is the start date, column 2 the end date, and any other column returns nothing.
  ''' </summary>
  Public Sub trgMovimento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch

    Try

      Select Case col

        Case 1
          Value = glfMovimento(Row).Campo1

        Case 2
          Value = glfMovimento(Row).Campo2

      End Select

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  Public Sub trgMovimento_Enter()

    Try

      Call supTGGotFocus(trgMovimento)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Any insert request appends a new blank row at the end; the Row argument is ignored.
  ''' </summary>
  Public Sub trgMovimento_RowInsert(ByVal Row As Integer)

    Try

      Call IncluiNovaLinha()

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Row deletion is allowed only while the Exclui button is enabled, that is, while a record is
  ''' loaded and the user has delete rights.
  ''' </summary>
  Public Sub trgMovimento_RowDelete(ByVal Row As Integer)

    Try

      If sbbButtonBar.Buttons("Exclui").Enabled = False Then
        Exit Sub
      End If

      ExcluiLinha()

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  Public Sub trgMovimento_Leave()

    Try

      Call supValidaCampo(trgMovimento)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Validates an edited date cell and stores it in glfMovimento. Setting Cancel to True keeps the
  ''' user in the cell. A value that is blank, or whose Val is not above 0, clears the start date;
  ''' on the end column, such a value copies the start date into the end date.
  ''' </summary>
  Public Sub trgMovimento_CellValidate(
                                          ByRef Row As Integer,
                                          ByRef col As Short,
                                          ByRef Value As String,
                                          ByRef Cancel As Boolean
                                          ) Handles trgMovimento.CellValidate

    Try

      Select Case col

        Case 1
          If ((Trim(Value) <> "") And (Val(Value) > 0)) Then
            ' The text is stored before it is checked, so the overlap check below sees the new
            ' value. A value rejected later still stays in the array.
            glfMovimento(Row).Campo1 = Value
            If IsDate6(Value) = False Then
              supSMsgBox("Data inválida", vbExclamation)
              Cancel = True
              Exit Sub
            Else
              glbItemSelect = Verifica_Intervalos_Grid(Row)
              If glbItemSelect <> "OK" Then
                supSMsgBox(glbItemSelect, vbExclamation)
                Cancel = True
                Exit Sub
              End If

            End If

          Else
            glfMovimento(Row).Campo1 = ""

          End If

          ' Both the edited row and row 0 are refreshed so the grid shows the stored value.
          Me.trgMovimento.Refresh(Me.trgMovimento.RowIndex)
          Me.trgMovimento.Refresh(0)

        Case 2
          If ((Trim(Value) <> "") And (Val(Value) > 0)) Then
            glfMovimento(Row).Campo2 = Value
            If IsDate6(Value) = False Then
              supSMsgBox("Data inválida", vbExclamation)
              Cancel = True
              Exit Sub
            Else
              ' An end date before the row's start date is rejected. Equal dates are accepted,
              ' giving a one-day period.
              If CDate6(Value) < CDate6(glfMovimento(Row).Campo1) Then
                supSMsgBox("Data de Fim do Período deve ser Maior ou Igual a Data de Início do Período", vbExclamation)
                Cancel = True
                Exit Sub
              Else
                glbItemSelect = Verifica_Intervalos_Grid(Row)
                If glbItemSelect <> "OK" Then
                  supSMsgBox(glbItemSelect, vbExclamation)
                  Cancel = True
                  Exit Sub
                End If

              End If

            End If

          Else
            ' A blank end date defaults to the start date, making the period a single day, and
            ' that day is still checked for overlap.
            glfMovimento(Row).Campo2 = glfMovimento(Row).Campo1

            glbItemSelect = Verifica_Intervalos_Grid(Row)
            If glbItemSelect <> "OK" Then
              supSMsgBox(glbItemSelect, vbExclamation)
              Cancel = True
              Exit Sub
            End If

          End If

      End Select

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Validation is skipped when focus is moving to one of the four navigation buttons, so leaving
  ''' the name field does not block stepping to another record.
  ''' </summary>
  Public Sub txtNmFuncionario_Leave()

    Try

      If Me.Form.ActiveControl6 Is cmdFuncionarioProximo Then
        Exit Sub

      End If

      If Me.Form.ActiveControl6 Is cmdFuncionarioAnterior Then
        Exit Sub

      End If

      If Me.Form.ActiveControl6 Is cmdFuncionarioPrimeiro Then
        Exit Sub

      End If

      If Me.Form.ActiveControl6 Is cmdFuncionarioUltimo Then
        Exit Sub
      End If
      If supValidaCampo(txtNmFuncionario) = False Then
        Exit Sub
      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  Public Sub txtnrConselho_Leave()

    Try

      supValidaCampo(txtnrConselho)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Keeps only backspace (8) and the ASCII digits 48 to 57. Any other key is cancelled by setting
  ''' KeyAscii to 0.
  ''' </summary>
  Private Sub txtnrNIT_KeyPress(ByRef KeyAscii As Short)

    Try

      If KeyAscii = 8 Then
        Exit Sub
      End If
      If (KeyAscii < 48) Or (KeyAscii > 57) Then
        KeyAscii = 0

      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Returns "OK", or a conflict message, after comparing the period in row pLinha with every other
  ''' row whose start and end are both filled. Dates are formatted as year/month/day text, so plain
  ''' string comparison follows calendar order.
  ''' </summary>
  Private Function Verifica_Intervalos_Grid(ByVal pLinha) As String

    Verifica_Intervalos_Grid = "OK"

    Dim lNovaDtFim As Object = Nothing
    Dim lNovaDtIni As Object = Format6(glfMovimento(pLinha).Campo1, "yyyy/mm/dd", 0, 0)
    Dim lIntervaloFim As Object = Nothing
    Dim lIntervaloIni As Object = Nothing

    ' If the row's end date is not a valid date, the start date is used as the end as well, and
    ' the period is checked as a single day.
    If IsDate6(glfMovimento(pLinha).Campo2) = True Then
      lNovaDtFim = Format6(glfMovimento(pLinha).Campo2, "yyyy/mm/dd", 0, 0)

    Else
      lNovaDtFim = Format6(glfMovimento(pLinha).Campo1, "yyyy/mm/dd", 0, 0)

    End If

    Dim lX As Short
    For lX = 1 To UBound6(glfMovimento, 1)
      If lX <> pLinha Then

        If ((glfMovimento(lX).Campo1 <> "") And (glfMovimento(lX).Campo2 <> "")) Then

          lIntervaloIni = Format6(glfMovimento(lX).Campo1, "yyyy/mm/dd", 0, 0)
          lIntervaloFim = Format6(glfMovimento(lX).Campo2, "yyyy/mm/dd", 0, 0)

          ' Any shared endpoint counts as a conflict, so periods that merely touch on the same day
          ' are rejected.
          If lNovaDtIni = lIntervaloIni Or
             lNovaDtIni = lIntervaloFim Or
             lNovaDtFim = lIntervaloIni Or
             lNovaDtFim = lIntervaloFim Then
            Return "Período já consta em outro intervalo"

          End If

          ' Taking an existing period as days 10 to 20, these checks reject a new period ending
          ' inside it (5 to 15), one starting inside it and running past its end (15 to 25), and
          ' one that covers it entirely (5 to 25).
          If lNovaDtFim > lIntervaloIni _
          And lNovaDtFim <= lIntervaloFim Then
            Return "Período já consta em outro intervalo"

          End If

          If lNovaDtFim >= lIntervaloIni _
          And lNovaDtFim >= lIntervaloFim _
          And lNovaDtIni < lIntervaloFim Then
            Return "Período já consta em outro intervalo"

          End If

          If lNovaDtIni <= lIntervaloFim _
          And lNovaDtIni <= lIntervaloIni _
          And lIntervaloIni < lNovaDtFim Then
            Return "Período já consta em outro intervalo"

          End If

        End If

      End If

    Next
  End Function

    ''' <summary>
    ''' The form passed in is handed to the base controller; the handlers above reach it through
    ''' Me.Form.
    ''' </summary>
    Public Sub New(parForm as SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
