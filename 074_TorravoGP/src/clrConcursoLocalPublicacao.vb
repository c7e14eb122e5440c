' Drives a maintenance screen for the CONC_LocalPublicacao table, where each row is a numeric code
' and a description. On load and on Limpa the form is cleared and the lowest free code is
' proposed. Entering or looking up a code calls Leitura, which switches the screen between a new
' record and editing an existing row. Grava chooses INSERT or UPDATE by first checking whether the
' code exists, and runs the write in a transaction. Exclui refuses to delete a code that
' CONC_Concurso still references. Imprime lists every row in a fixed-width report.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports GP.DAO
Public Class clrConcursoLocalPublicacao
    Inherits SUControlador

    ''' <summary>
    ''' Description input; Leitura fills it from dsLocalPublicacao, and Grava passes it through
    ''' supDuplicaAspas before embedding it in SQL.
    ''' </summary>
    Public WithEvents txtDescricao As SUControls.ISUMask

    ''' <summary>
    ''' Toolbar whose Grava, Exclui, Imprime and Limpa buttons reach the sbbButtonBar_ handlers
    ''' below; their Enabled flags track the screen state.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Code field and key of the record; every query reads it through Val, so non-numeric text
    ''' becomes 0.
    ''' </summary>
    Public WithEvents mskCodigo As SUControls.ISUMask

    ''' <summary>
    ''' Startup order matters: Limpa_Form must reset the fields and buttons before sequencia writes
    ''' the proposed code into mskCodigo.
    ''' </summary>
    Sub Form_Load()
      Try

        Call ajustaPropriedadesPadrao(Form)
        Call Limpa_Form()
        Call sequencia()

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      Finally
        Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

      End Try
    End Sub

    ''' <summary>
    ''' Loads the row whose code is in mskCodigo. With no row, the screen stays in new-record mode
    ''' and the description is left blank. With a row, the screen switches to edit mode.
    ''' </summary>
    Private Sub Leitura()

        Dim snpAux As DAORecordset

        txtDescricao.Clear()

        ' Grava is enabled here by permission alone, so a new code can be saved even though no row
        ' was found.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

        If Not supCreateRecordset( _
                              "SELECT * " & vbNewLine & _
                              "  FROM CONC_LocalPublicacao " & vbNewLine & _
                              " WHERE cdLocalPublicacao = " & Val(mskCodigo.Text) _
                                    , 0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.snpSnapshot, _
                                    glbPlataforma, _
                                    snpAux) Then

            Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default
            Exit Sub

        End If

        ' No row means a new record: the code stays as typed and Exclui stays disabled.
        If snpAux.EOF Then

            snpAux.Close()

        Else

            mskCodigo.Text = snpAux("cdLocalPublicacao").Value      'carrega código

            ' A null or blank description clears the box rather than assigning a null Value to
            ' Text.
            If IsNullOrSpace(snpAux("dsLocalPublicacao").Value) Then          'carrega descrição
                txtDescricao.Clear()
            Else
                txtDescricao.Text = snpAux("dsLocalPublicacao").Value
            End If

            snpAux.Close()

            ' Locking the code keeps the loaded key from being changed before Grava or Exclui acts
            ' on it.
            mskCodigo.Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Call supVoltaCampo(txtDescricao)

        End If

    End Sub

    ''' <summary>
    ''' Resets the screen to its initial state, with the code editable and both Grava and Exclui
    ''' disabled until Leitura decides what is allowed.
    ''' </summary>
    Private Sub Limpa_Form()
      Try

        mskCodigo.Clear()
        txtDescricao.Clear()

        mskCodigo.Enabled = True

        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      End Try
    End Sub

    ''' <summary>
    ''' Proposes the lowest unused code: 1 if code 1 is free, otherwise one more than the smallest
    ''' code whose successor is missing. The first query row after ascending ORDER BY is taken.
    ''' </summary>
    Private Sub sequencia()

        Dim rdoLocalPublicacao As DAORecordset

        ' Example: codes 1,2,4 give no row from the first branch, and 3 from the second branch
        ' (MIN of 2 and 4, plus 1). Codes 2,3 give 1 and 4, and ordering picks 1. The MIN
        ' aggregate always returns a row, so the recordset is never empty.
        If Not supCreateRecordset(" SELECT 1 AS Ultimo " & vbNewLine & _
                              "   FROM CONC_LocalPublicacao " & vbNewLine & _
                              "  WHERE NOT EXISTS ( " & vbNewLine & _
                              "                      SELECT 1 " & vbNewLine & _
                              "                         FROM CONC_LocalPublicacao " & vbNewLine & _
                              "                        WHERE cdLocalPublicacao = 1" & vbNewLine & _
                              "                   )" & vbNewLine & _
                              " UNION" & vbNewLine & _
                              " SELECT MIN(cdLocalPublicacao)+1 AS Ultimo" & vbNewLine & _
                              "   FROM CONC_LocalPublicacao TP1" & vbNewLine & _
                              "  WHERE NOT EXISTS ( " & vbNewLine & _
                              "                      SELECT 1 " & vbNewLine & _
                              "                        FROM CONC_LocalPublicacao TP2" & vbNewLine & _
                              "                       WHERE (TP1.cdLocalPublicacao+1) = TP2.cdLocalPublicacao" & vbNewLine & _
                              "                   )" & vbNewLine & _
                              "ORDER BY Ultimo ASC" _
                                , 0, glbDataBaseEmpresa _
                                , glbDatabaseEmpresaODBC _
                                , TipoRecordset.snpSnapshot _
                                , glbPlataforma _
                                , rdoLocalPublicacao) Then

            Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default
            Exit Sub

        End If

        ' On an empty table the first branch has no rows and MIN gives NULL, so the code falls
        ' back to "1".
        If Not IsNull(rdoLocalPublicacao("Ultimo").Value) Then
            mskCodigo.Text = rdoLocalPublicacao("Ultimo").Value
        Else
            mskCodigo.Text = "1"
        End If

        rdoLocalPublicacao.Close()

    End Sub

    ''' <summary>
    ''' Opens the lookup for this table. The chosen code comes back in glbItemSelect, and an empty
    ''' value means nothing was picked, so focus returns to the code field.
    ''' </summary>
    Sub mskCodigo_ButtonClick()
      Try
        DoEvents6()

        Call ConsultaTabelaConcurso("Local de Publicação", "", "", "")

        If glbItemSelect <> "" Then
            mskCodigo.Text = glbItemSelect
            Call Leitura()
        Else
            Call supVoltaCampo(mskCodigo)
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code field. Validation failure leaves the field as is, and an
    ''' empty code sends focus back.
    ''' </summary>
    Sub mskCodigo_Leave()
      Try

        If Not supValidaCampo(mskCodigo) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCodigo) Then
            Call supVoltaCampo(mskCodigo)
            Exit Sub
        End If

        Call Leitura()

        ' The code is locked whether Leitura found a row or not. Only Limpa_Form makes it editable
        ' again.
        mskCodigo.Enabled = False

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      End Try
    End Sub

    ''' <summary>
    ''' Deletes the current code after confirmation, but only if no CONC_Concurso row uses it.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Dim rdoWork As DAORecordset
      Try

        ' The reference check and the authorization prompt both come after the confirmation, so
        ' declining skips all database work.
        If supFMsgBox("M0002 - Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then

            Call supCreateRecordset( _
                                  "SELECT * " & vbNewLine & _
                                  "  FROM CONC_Concurso" & vbNewLine & _
                                  " WHERE cdLocalPublicacao = " & Val(mskCodigo.Text), _
                                  0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpSnapshot, _
                                  glbPlataforma, rdoWork)

            ' Any referencing concurso blocks deletion before a transaction is opened.
            If Not rdoWork.EOF Then
                supSMsgBox("Existe Concurso utilizando este Local de Publicação.", vbExclamation)
                rdoWork.Close()
                Exit Sub
            Else
                rdoWork.Close()
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            supBeginTrans()

            ' The DELETE goes through supCreateRecordset with the snpConsultySQL type and no
            ' recordset argument; its Boolean result decides between rollback and commit.
            If Not supCreateRecordset( _
                                  "DELETE FROM CONC_LocalPublicacao" & vbNewLine & _
                                  " WHERE cdLocalPublicacao = " & Val(mskCodigo.Text), _
                                  0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpConsultySQL, _
                                  glbPlataforma) Then

                Call supRollback()
                Exit Sub

            Else

                ' The commit comes before the log and the form reset, so a logged EXC always
                ' refers to a committed delete.
                Call supCommitTrans()
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC LocalPublicacao-cdLocalPublicacao:" & mskCodigo.Text)
                Call supLimpaForm(Form)

            End If

        End If

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      Finally
        Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

      End Try
    End Sub

    ''' <summary>
    ''' Saves the screen. Permission, required fields and authorization are checked in turn before
    ''' any transaction starts.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim intExistente As Short
        Dim strSQL As String

        If supPermiteGravacao(Form, False, True) Then

            If Not supCampoPreenchido(mskCodigo) OrElse _
               Not supCampoPreenchido(txtDescricao) Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

          Try
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            supBeginTrans()

            strSQL = "SELECT * " & vbNewLine & _
                     "  FROM CONC_LocalPublicacao " & vbNewLine & _
                     " WHERE cdLocalPublicacao = " & Val(mskCodigo.Text)

            ' Reads the code inside the transaction to decide between INSERT and UPDATE.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default
                Exit Sub
            End If

            If snpWork.EOF Then

                ' The description goes inside double-quoted SQL literals, which is why its quotes
                ' are doubled by supDuplicaAspas.
                strSQL = String.Format("INSERT INTO CONC_LocalPublicacao " & vbNewLine & _
                                        "(" & vbNewLine & _
                                        "   cdLocalPublicacao, " & vbNewLine & _
                                        "   dsLocalPublicacao" & vbNewLine & _
                                        ") " & vbNewLine & _
                                        "VALUES " & vbNewLine & _
                                        "(" & vbNewLine & _
                                        "   {0}, " & vbNewLine & _
                                        "   ""{1}""" & vbNewLine & _
                                        ")", Val(mskCodigo.Text), _
                                             supDuplicaAspas(txtDescricao.Text))
                ' The Short holds the Boolean conversion: False stores 0 for a new row and True
                ' stores -1 for an existing one. The log below tests against 0.
                intExistente = False

            Else

                strSQL = String.Format("UPDATE CONC_LocalPublicacao " & vbNewLine & _
                                       "   SET dsLocalPublicacao = ""{0}"" " & vbNewLine & _
                                       " WHERE cdLocalPublicacao = {1}", supDuplicaAspas(txtDescricao.Text), _
                                                                         Val(mskCodigo.Text))
                intExistente = True

            End If

            snpWork.Close()

            ' A failed write rolls back and clears the form, so typed data is lost. A successful
            ' write commits, logs and then clears.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsultySQL, glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            Else
                Call supCommitTrans()
                ' Example: saving a new code 7 logs "INC LocalPublicacao-cdLocalPublicacao:7",
                ' while an existing code logs "ALT ...".
                Call supLogAtualizacao(sbbButtonBar.Menu, If(intExistente = 0, "INC", "ALT") & _
                                                          " LocalPublicacao-cdLocalPublicacao:" & mskCodigo.Text)
                Call supLimpaForm(Form)
            End If

          Catch ex As Exception
            Call supTrataErro(Err, Nothing)
          Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

          End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints all rows ordered by code. An empty table shows a message and no report is started.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim strPrtLinha As String

        Dim snpRelatorio As DAORecordset

      Try
        strPrtLinha = ""

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                              "  FROM CONC_LocalPublicacao " & vbNewLine & _
                              "ORDER BY cdLocalPublicacao" _
                                , 0, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpSnapshot, _
                                glbPlataforma, _
                                snpRelatorio) Then

            Exit Sub

        End If

        If snpRelatorio.EOF Then
            supSMsgBox("Tabela vazia.", vbExclamation)
            snpRelatorio.Close()
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass        'seta cursor de mouse como hourglass

        ' The header string splits its lines with <@ @> markers: company name, title, reference
        ' month and column captions. If initialization fails, the recordset is still closed
        ' through FimRelatorio.
        If Not supInicializaRelatorio(179, _
                                      "<@" & glbNomeEmpresa & "@>" & _
                                      "<@Concurso Público - Local de Publicação @>" & _
                                      "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                      "@><@ Código  Descrição@>", Nothing) Then

            Call FimRelatorio(snpRelatorio)
            Exit Sub

        End If

        ' One fixed-width buffer is reused for every row. supMontaLinha writes each field into it
        ' at set positions so the values line up under the Código and Descrição captions.
        strPrtLinha = Space(132)

        Do Until snpRelatorio.EOF

            ' Checked before each row so a cancelled report stops early but still reaches
            ' supFinalizaRelatorio and FimRelatorio.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            supMontaLinha(strPrtLinha, snpRelatorio("cdLocalPublicacao").Value, 5, "D", 3)
            supMontaLinha(strPrtLinha, snpRelatorio("dsLocalPublicacao").Value, 80, "E", 10)

            supImprimeLinha(strPrtLinha, "")
            snpRelatorio.MoveNext()

        Loop

        supFinalizaRelatorio(Nothing)
        Call FimRelatorio(snpRelatorio)
      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      Finally
        Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

      End Try
    End Sub

    ''' <summary>
    ''' Shared cleanup for both report exits: closes the recordset and turns the Imprime button back
    ''' on.
    ''' </summary>
    Private Sub FimRelatorio(snpRelatorio As DAORecordset)

        snpRelatorio.Close()
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True

    End Sub

    ''' <summary>
    ''' Same reset as Form_Load, plus focus on the code field so a new entry can start at once.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
      Try

        Call Limpa_Form()
        Call sequencia()
        Call supVoltaCampo(mskCodigo)

      Catch ex As Exception
        Call supTrataErro(Err, Nothing)
      Finally
        Screen6.MousePointer = MousePointerConstants.vbDefault        'seta cursor de mouse como default

      End Try
    End Sub

    ''' <summary>
    ''' The controller is bound to its form through the base class. Form_Load and the handlers work
    ''' on that Form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
