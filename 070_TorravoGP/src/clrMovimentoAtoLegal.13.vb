' Builds a work table (glfNomeTabela) that holds one row for each legal-act movement
' (MovimentoAtoLegal) of each selected employee, and then refreshes the grid from it. The work
' table is cleared first, and a precheck runs before any rows are built. When chkGera is checked,
' a parameter row must exist in glfNomeTabela2. When it is unchecked, at least one selected
' employee must already have a matching movement. The main loop reads each employee, loads that
' employee's movements into the glfMovimento matrix, adds descriptions looked up from code tables,
' and inserts each filled matrix row into the work table. Form-level glf* fields, the snpWk
' parameter recordset and the cancel flag carry state between these steps and across calls.
Option Strict Off
Option Explicit On

Imports System.Object
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Linq

Partial Public Class clrMovimentoAtoLegal
  Inherits SUControlador

  ''' <summary>
  ''' It reads the filter masks, chkGera, chkTodasVencidas, dadosSelecaoFuncionario and glbDtRef.
  ''' The work table is always emptied, even when the routine later exits on a failed precheck.
  ''' </summary>
  Private Sub FuncionarioGeralTabela()
    Dim snp As DAORecordset
    Dim snpMat As DAORecordset
    VB6Methods.DoEvents6()
    ' The date masks only mirror the selection range. The range itself reaches the queries through
    ' funSQLSelecao.
    mskDataDe.Text = dadosSelecaoFuncionario.dtDe
    mskDataAte.Text = dadosSelecaoFuncionario.dtAte
    ' When a filter code is set, every row shares the same code, so the two grid columns tied to
    ' that filter are hidden. With no filter they are shown again.
    If VB.Val(mskcdTipoAto.Text) > 0 Then
      trgDataControl.ColumnVisible(4) = False
      trgDataControl.ColumnVisible(5) = False
    Else
      trgDataControl.ColumnVisible(4) = True
      trgDataControl.ColumnVisible(5) = True
    End If

    If VB.Val(mskcdTipoEfetividade.Text) > 0 Then
      trgDataControl.ColumnVisible(6) = False
      trgDataControl.ColumnVisible(7) = False
    Else
      trgDataControl.ColumnVisible(6) = True
      trgDataControl.ColumnVisible(7) = True
    End If

    If VB.Val(mskcdTipoDocumento.Text) > 0 Then
      trgDataControl.ColumnVisible(11) = False
      trgDataControl.ColumnVisible(12) = False
    Else
      trgDataControl.ColumnVisible(11) = True
      trgDataControl.ColumnVisible(12) = True
    End If

    ' Resets the cancel flag before the loop. During the loop, DoEvents lets other events set it
    ' to nonzero.
    glfCancelaProcesso = 0
    ' Gives the matrix a valid shape (31 fields by row 1) even if no employee is processed. The
    ' first index is the field number and the second is the row.
    ReDim glfMovimento(31, 1)
    ReDim glfDtInicioValidade(0)
    ReDim glfDtFimValidade(0)
    Dim i As Short
    Dim j As Short
    Dim vlr As Double
    Dim sql As String
    Dim snpMov As DAORecordset
    Dim snpWk2Aux As DAORecordset

    ReDim ArrayAnterior(31, 0)

    ' Clears the whole work table so rows from an earlier run never mix with this one. The result
    ' of supCreateRecordset is not checked.
    sql = String.Format("DELETE * FROM {0}", glfNomeTabela)
    If supCreateRecordset(sql, dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then

    End If

    ' Precheck. The checked path needs a parameter row. The unchecked path needs existing
    ' movements.
    If chkGera.Value = 1 Then
      If glfNomeTabela2 <> "" Then
        ' The parameter row is the one stored with cdMatricula = 0 and sqContrato = 0, so it
        ' belongs to no real employee. The optional Glb* filters are added only when they are
        ' positive.
        sql = String.Format("SELECT * 
                             FROM {0}
                            WHERE cdMatricula = 0
                              AND sqContrato  = 0", glfNomeTabela2)
        If GlbcdTipoMovimentoAto > 0 Then sql = sql & " AND cdTipoMovimentoAto =" & GlbcdTipoMovimentoAto
        If GlbcdTipoEfetividade > 0 Then sql = sql & " AND cdTipoEfetividade   =" & GlbcdTipoEfetividade
        If glbcdTipoDocumento > 0 Then sql = sql & " AND CdTipoDocumentoLegal  =" & glbcdTipoDocumento
        If glbcdAtoLegal > 0 Then sql = sql & " AND cdAtoPessoal               =" & glbcdAtoLegal

        ' snpWk is a class field, not a local. It stays open and positioned on the parameter row,
        ' and the per-employee loop below reads its fields for every employee.
        If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk) Then Exit Sub
        ' With no parameter row, the notice panel is hidden, the user is warned, the act-data
        ' action is run through cmdAtoLegal_Click and the routine stops before any employee is
        ' read.
        If snpWk.EOF AndAlso chkGera.Value = 1 Then
          If supAmbienteDesktop Then pnlAviso.Visible = False
          supSMsgBox("É necessário informar os dados do Ato Legal.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
          cmdAtoLegal_Click()
          Exit Sub
        End If
      End If
    Else
      ' Checks whether any selected employee has at least one matching movement. The EXISTS
      ' parenthesis stays open on purpose so the optional filters below land inside the subquery.
      ' It is closed further down.
      sql = "SELECT Pessoa.nmFuncionario, Funcionario.* 
                        FROM Funcionario, Pessoa 
                       WHERE Pessoa.cdPessoa = Funcionario.cdPessoa 
                         AND EXISTS (
                                        SELECT MovimentoAtoLegal.cdMatricula 
                                          FROM MovimentoAtoLegal
                                         WHERE (
                                                  MovimentoAtoLegal.cdMatricula    = Funcionario.cdMatricula
                                                  AND MovimentoAtoLegal.sqContrato = Funcionario.sqContrato
                                                )"
      ' Mask values pass through VB.Val, so blank or non-numeric text gives 0 and the filter is
      ' skipped.
      If VB.Val(mskcdTipoAto.Text) > 0 Then sql = sql & " AND MovimentoAtoLegal.cdAtoPessoal         = " & VB.Val(mskcdTipoAto.Text)
      If VB.Val(mskcdTipoEfetividade.Text) > 0 Then sql = sql & " AND MovimentoAtoLegal.cdTipoEfetividade    = " & VB.Val(mskcdTipoEfetividade.Text)
      If VB.Val(mskcdTipoDocumento.Text) > 0 Then sql = sql & " AND MovimentoAtoLegal.cdTipoDocumentoLegal = " & VB.Val(mskcdTipoDocumento.Text)
      ' Unless chkTodasVencidas is checked, only movements valid on glbDtRef count: the start is
      ' on or before it, and the end is on or after it or null. Dates are written as #mm/dd/yyyy#
      ' literals.
      If chkTodasVencidas.Value <> 1 Then
        sql = sql & " AND (MovimentoAtoLegal.dtInicioValidade <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                            AND ((MovimentoAtoLegal.DtFinalValidade >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                             OR (MovimentoAtoLegal.DtFinalValidade IS NULL))"
      End If

      ' Closes the EXISTS subquery. This must come after the movement filters and before the
      ' employee selection text, which belongs to the outer query.
      sql = sql & ")"
      sql = sql & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

      ' snpMat is used only to find out whether the result is empty. If it is, the user is told
      ' and the routine ends without touching the grid.
      If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMat) <> 0 Then
                If snpMat.EOF Then
                    If supAmbienteDesktop Then pnlAviso.Visible = False
                    cmdCancelaProcesso.Visible = False
                    supSMsgBox("Não há dados a serem consultados.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    snpMat.Close()
                    Exit Sub
                End If
            End If
    End If

    ' The main list takes every employee matching the selection, whether or not they have
    ' movements. Ordering by cdMatricula and sqContrato sets the order of the work-table rows.
    sql = "SELECT Pessoa.nmFuncionario, Funcionario.* 
                    FROM Funcionario, Pessoa 
                   WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "
    sql = sql & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
    sql = sql & " ORDER BY cdMatricula, sqContrato"
    ' The final employee SQL text is kept in glfSqlLeitura.
    glfSqlLeitura = sql

    If (Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snp)) = 0 Then
      ' The cancel button is shown only while the loop runs.
      cmdCancelaProcesso.Visible = True

      While Not snp.EOF
                ' DoEvents runs pending UI events on each pass, which is how glfCancelaProcesso
                ' can change mid-loop.
                VB6Methods.DoEvents6()
                If glfCancelaProcesso Then
          ' A confirmed cancel calls FimFuncionarioGeralTabela and jumps to Saida, skipping the
          ' grid refresh and button updates. A refusal clears the flag and processing continues.
          If supFMsgBox("M0001 - Confirma o cancelamento?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
            FimFuncionarioGeralTabela(snp)
            GoTo Saida
          Else
            glfCancelaProcesso = 0
          End If
        End If

        vlr = vlr + 1

        ' Shows progress as a count, for example "12 de 40" on the twelfth employee of forty.
        If supAmbienteDesktop() Then pnlAviso.Caption = vlr & " de " & snp.RecordCount

        ' Per-employee movement query. Filters are appended below and the ordering is added last.
        sql = String.Format("SELECT * 
                         FROM MovimentoAtoLegal 
                        WHERE (
                                  MovimentoAtoLegal.cdMatricula    = {0}
                                  AND MovimentoAtoLegal.sqContrato = {1}
                              )", snp!cdMatricula.Value, snp!Sqcontrato.Value)

        ' In the chkGera path, the filters come from the parameter row. The movement type is
        ' always applied, and the other three only when positive. Validity on glbDtRef is always
        ' required, whatever chkTodasVencidas says.
        If chkGera.Value = 1 Then
          If glfNomeTabela2 <> "" Then
            If Not snpWk.EOF Then

              sql = sql & " and cdTipoMovimentoAto = " & snpWk!cdTipoMovimentoAto.Value

              If snpWk!cdtipoEfetividade.Value > 0 Then
                sql = sql & " and cdTipoEfetividade = " & snpWk!cdtipoEfetividade.Value
              End If
              If snpWk!cdTipoDocumentoLegal.Value > 0 Then
                sql = sql & " and CdTipoDocumentoLegal = " & snpWk!cdTipoDocumentoLegal.Value
              End If
              If snpWk!cdAtoPessoal.Value > 0 Then
                sql = sql & " and cdAtoPessoal = " & snpWk!cdAtoPessoal.Value
              End If
            End If
          End If

          sql = sql & " AND (MovimentoAtoLegal.dtInicioValidade <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                            AND ((MovimentoAtoLegal.DtFinalValidade >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                             OR (MovimentoAtoLegal.DtFinalValidade IS NULL))"
        Else
          ' In the unchecked path, the act and efetividade masks filter directly. The validity
          ' window applies only when chkTodasVencidas is unchecked.
          If VB.Val(mskcdTipoAto.Text) > 0 Then
            sql = sql & " and cdAtoPessoal = " & VB.Val(mskcdTipoAto.Text)
          End If

          If VB.Val(mskcdTipoEfetividade.Text) > 0 Then
            sql = sql & " and cdTipoEfetividade = " & VB.Val(mskcdTipoEfetividade.Text)
          End If

          If chkTodasVencidas.Value <> 1 Then
            sql = sql & " AND (MovimentoAtoLegal.dtInicioValidade <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                                AND ((MovimentoAtoLegal.DtFinalValidade >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)
                                 OR (MovimentoAtoLegal.DtFinalValidade IS NULL))"
          End If
        End If

        ' This ordering decides the row numbers j, which become the sequencia column of the work
        ' table.
        sql = sql & " order by cdTipoMovimentoAto, dtInicioValidade, sqMovimento, CdTipoEfetividade, CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DtFinalValidade"

        If (Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMov)) = 0 Then
          ' The matrix is reset for each employee so the previous employee's rows are not inserted
          ' again. Row 1 of a fresh matrix has a blank column 1, so the insert loop skips it.
          ReDim glfMovimento(31, 1)
          If Not snpMov.EOF Then
            ' The matrix is resized to the movement count. For example, 3 movements give rows 1 to
            ' 3, and row 0 is never used.
            ReDim glfMovimento(31, snpMov.RecordCount)
            j = 0

            While Not snpMov.EOF
              j = j + 1
              glfMovimento(1, j) = snpMov!cdMatricula.Value
              glfMovimento(2, j) = snpMov!Sqcontrato.Value
              glfcdMatricula = snpMov!cdMatricula.Value

              ' The employee name comes from the outer recordset, not the movement row.
              glfMovimento(3, j) = snp!nmFuncionario.Value

              glfMovimento(4, j) = snpMov!cdAtoPessoal.Value
              ' BuscaDescricao is called with a table, a code, the code column and the wanted
              ' column. Column 5 keeps only the first 20 characters of the act description.
              glbItemSelect = BuscaDescricao("AtoPessoal", glfMovimento(4, j), "CdAtoPessoal", "DsAtoPessoal", "")
              glfMovimento(5, j) = Mid(glbItemSelect, 1, 20)

              ' A null efetividade becomes "", so Val gives 0 and the description lookup is
              ' skipped.
              glfMovimento(6, j) = If(IsNull(snpMov!cdtipoEfetividade.Value), "", snpMov!cdtipoEfetividade.Value)
              If VB.Val(glfMovimento(6, j)) > 0 Then
                ' Column 7 is the upper-cased abbreviation, " / ", and the description, cut to 50
                ' characters.
                glfMovimento(7, j) = Mid(UCase(BuscaDescricao("TipoEfetividade", glfMovimento(6, j), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, j), "cdTipoEfetividade", "dsTipoEfetividade", ""), 1, 50)
              End If
              ' Dates are stored in the matrix as dd/mm/yyyy display text. The insert loop
              ' rewrites them as #mm/dd/yyyy# literals.
              glfMovimento(8, j) = VB6Methods.Format6(snpMov!dtInicioValidade.Value, "dd/mm/yyyy", 0, 0)

              ' The occurrence count is kept only when positive. Otherwise column 9 stays empty
              ' and is inserted as 0.
              If VB.Val(snpMov!nrOcorrencia.Value) > 0 Then
                glfMovimento(9, j) = snpMov!nrOcorrencia.Value
              End If

              ' A missing or invalid end date leaves column 10 empty, and the insert writes null
              ' for it.
              If VB6Methods.IsDate6(snpMov!DtFinalValidade.Value) Then
                glfMovimento(10, j) = VB6Methods.Format6(snpMov!DtFinalValidade.Value, "dd/mm/yyyy", 0, 0)
              End If

              glfMovimento(29, j) = TrataNulo(snpMov!NrDias.Value, "V")
              glfMovimento(30, j) = snpMov!inApuracaoINSS.Value
              glfMovimento(31, j) = snpMov!nrOcorrenciaINSS.Value

              glfMovimento(11, j) = snpMov!cdTipoDocumentoLegal.Value
              If VB.Val(glfMovimento(11, j)) > 0 Then
                glfMovimento(12, j) = BuscaDescricao("TipoDocumentoLegal", snpMov!cdTipoDocumentoLegal.Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
              End If

              glfMovimento(13, j) = snpMov!dtAnoDocumentoLegal.Value
              glfMovimento(14, j) = snpMov!nrDocumentoLegal.Value
              ' Document details are fetched only for a positive document type. They are matched
              ' by type, year and number, with the number placed in double quotes after
              ' supDuplicaAspas.
              If VB.Val(glfMovimento(11, j)) > 0 Then
                sql = String.Format("SELECT * 
                                     FROM DocumentoLegal 
                                    WHERE CdTipoDocumentoLegal = {0}
                                      AND DtAnoDocumentoLegal  = {1} 
                                      AND NrDocumentoLegal     LIKE ""{2}""", snpMov!cdTipoDocumentoLegal.Value, snpMov!dtAnoDocumentoLegal.Value, supDuplicaAspas(snpMov!nrDocumentoLegal.Value))

                ' A failed document query resets the mouse pointer and abandons the whole routine.
                ' The remaining employees are not processed and the grid is not refreshed.
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpw2) Then
                  VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                  Exit Sub
                End If

                If Not snpw2.EOF Then
                  glfMovimento(16, j) = snpw2!DsDocumentoLegal.Value
                  glfMovimento(26, j) = snpw2!CdFundamentacaoLegal.Value
                  glfMovimento(17, j) = VB6Methods.Format6(snpw2!DtEmissao.Value, "dd/mm/yyyy", 0, 0)
                  glfMovimento(18, j) = VB6Methods.Format6(snpw2!dtPublicacao.Value, "dd/mm/yyyy", 0, 0)
                  glbItemSelect = ""

                  glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2!CdTipoPublicacao.Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                  ' The publication type code and its description are joined with "-" and cut to
                  ' 20 characters.
                  glfMovimento(20, j) = Mid(snpw2!CdTipoPublicacao.Value & "-" & glbItemSelect, 1, 20)

                  ' Column 21 is the official year and number joined with "/".
                  glfMovimento(21, j) = snpw2!DtAnoOficial.Value & "/" & snpw2!NrOficial.Value
                  ' Column 22 is cleared here. For movement types 6, 3 and 5, it is filled below
                  ' with a text built from cdReferencia.
                  glfMovimento(22, j) = ""

                End If
                snpw2.Close()
              End If

              glfMovimento(15, j) = snpMov!cdTipoMovimentoAto.Value
              glfMovimento(27, j) = BuscaDescricao("AtoPessoal", snpMov!cdAtoPessoal.Value, "CdAtoPessoal", "DsAtoPessoal", "")

              ' Type 6 shows "VERBA: " with the reference code and its Verba description, limited
              ' to 100 characters.
              If snpMov!cdTipoMovimentoAto.Value = 6 Then
                If Not (Trim(snpMov!cdReferencia.Value) = "") Then
                  glbItemSelect = snpMov!cdReferencia.Value & "-" & BuscaDescricao("Verba", snpMov!cdReferencia.Value, "cdVerba", "DsVerba", "")
                  Me.glfMovimento(22, j) = Mid("VERBA: " & glbItemSelect, 1, 100)
                End If
              End If

              ' Type 3 passes the reference to supRetiraRetorno through glbItemSelect. The return
              ' value becomes the cargo code in glfAux, and what glbItemSelect holds afterwards
              ' becomes glfAux2. glfAux2 must be read before glbItemSelect is overwritten by the
              ' cargo lookup.
              If snpMov!cdTipoMovimentoAto.Value = 3 Then
                If Not (Trim(snpMov!cdReferencia.Value) = "") Then
                  glbItemSelect = snpMov!cdReferencia.Value
                  glfAux = supRetiraRetorno()

                  glfAux2 = glbItemSelect
                  glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")

                  sql = BuscaFuncaoCargo(glfAux, glfAux2)
                  glfMovimento(22, j) = Mid("CARGO = " & glfAux & "-" & LCase(glbItemSelect) & ",  FUNÇÃO: " & LCase(glfAux2 & "-" & sql), 1, 100)
                End If
              End If

              ' Type 5 resets the helper fields, then asks VerificaCedido about the movement
              ' period. A null end date is passed through TrataNulo with "S".
              If snpMov!cdTipoMovimentoAto.Value = 5 Then
                glfAux = 0
                glfAux3 = 0
                glfAux4 = 0
                glfAux5 = 0
                glbItemSelect = VerificaCedido(snpMov!cdMatricula.Value, snpMov!Sqcontrato.Value, snpMov!dtInicioValidade.Value, TrataNulo(snpMov!DtFinalValidade.Value, "S"))

                ' Any answer other than "Sim" gives "AFASTADO: " with the reference as the
                ' afastamento code. A reference of 0 leaves only "AFASTADO: ".
                If glbItemSelect <> "Sim" Then
                  If Not (Trim(snpMov!cdReferencia.Value) = "") Then
                    glfAux = snpMov!cdReferencia.Value
                    glfMovimento(22, j) = "AFASTADO: "
                    If glfAux > 0 Then
                      glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
                      glfMovimento(22, j) = glfMovimento(22, j) & glfAux & "-" & Trim(LCase(glbItemSelect))
                    End If
                  End If
                Else
                  ' A "Sim" answer builds the CEDIDO text, with the reference used as the
                  ' afastamento code in glfAux5.
                  If Not (Trim(snpMov!cdReferencia.Value) = "") Then
                    glfAux5 = snpMov!cdReferencia.Value

                    glfMovimento(22, j) = IIf(glfAux3 = 0, "CEDIDO PARA: ", "CEDIDO DE ")
                    If glfAux4 > 0 Then
                      glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
                      glfMovimento(22, j) = glfMovimento(22, j) & glfAux4 & "-" & LCase(glbItemSelect) & "."
                    End If

                    If glfAux5 > 0 Then
                      glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
                      glfMovimento(22, j) = glfMovimento(22, j) & " CD.AFAST.:" & glfAux5 & "-" & Trim(LCase(glbItemSelect))
                    End If
                  End If
                End If
              End If

              ' The movement sequence and reference are kept for the insert. A null reference
              ' leaves column 24 empty, and the insert turns it into text through TrataNulo.
              glfMovimento(23, j) = snpMov!sqMovimento.Value

              If Not IsNull(snpMov!cdReferencia.Value) Then
                glfMovimento(24, j) = snpMov!cdReferencia.Value
              End If

              ' A null observation becomes "".
              glfMovimento(25, j) = If(IsNull(snpMov!DsObservacao.Value), "", snpMov!DsObservacao.Value)
              snpMov.MoveNext()
            End While

          Else
            ' When chkGera is checked and the employee has no movement valid on glbDtRef, row 1 is
            ' built from the parameter row instead. The i = -1 flag means "no movement found so
            ' far".
            If chkGera.Value = 1 Then
              i = -1
              ' This query has no validity window, so it finds a matching movement of any period.
              sql = String.Format("SELECT * 
                                 FROM MovimentoAtoLegal 
                                WHERE (
                                         MovimentoAtoLegal.cdMatricula    = {0}
                                         AND MovimentoAtoLegal.sqContrato = {1}
                                      )", snp!cdMatricula.Value, snp!Sqcontrato.Value)

              If glfNomeTabela2 <> "" Then
                If Not snpWk.EOF Then
                  If snpWk!cdTipoMovimentoAto.Value > 0 Then
                    sql = sql & " and cdTipoMovimentoAto = " & snpWk!cdTipoMovimentoAto.Value
                  End If

                  If snpWk!cdtipoEfetividade.Value > 0 Then
                    sql = sql & " and cdTipoEfetividade = " & snpWk!cdtipoEfetividade.Value
                  End If

                  If snpWk!cdTipoDocumentoLegal.Value > 0 Then
                    sql = sql & " and CdTipoDocumentoLegal = " & snpWk!cdTipoDocumentoLegal.Value
                  End If

                  If snpWk!cdAtoPessoal.Value > 0 Then
                    sql = sql & " and cdAtoPessoal = " & snpWk!cdAtoPessoal.Value
                  End If
                End If
              Else
                If VB.Val(mskcdTipoAto.Text) > 0 Then
                  sql = sql & " AND cdTipoMovimentoAto = " & VB.Val(mskcdTipoAto.Text)
                End If

                If VB.Val(mskcdTipoEfetividade.Text) > 0 Then
                  sql = sql & " AND cdTipoEfetividade = " & VB.Val(mskcdTipoEfetividade.Text)
                End If
              End If

              ' If such a movement exists, i becomes 0 and only columns 23 and 24 of row 1 are
              ' set. Column 1 stays blank, so the insert loop skips this employee.
              If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk2Aux) Then
                If Not snpWk2Aux.EOF Then
                  glfMovimento(23, 1) = snpWk2Aux!sqMovimento.Value
                  glfMovimento(24, 1) = snpWk2Aux!cdReferencia.Value
                  i = 0
                End If
                snpWk2Aux.Close()
              End If

              ' No matching movement at all: row 1 takes the employee's identity plus the act,
              ' dates and document of the parameter row.
              If (i <> 0) Then
                glfMovimento(1, 1) = snp!cdMatricula.Value
                glfMovimento(2, 1) = snp!Sqcontrato.Value
                glfcdMatricula = snp!cdMatricula.Value
                glfMovimento(3, 1) = snp!nmFuncionario.Value

                If glfNomeTabela2 <> "" Then
                  If Not snpWk.EOF Then
                    glfMovimento(4, 1) = snpWk!cdAtoPessoal.Value
                    glbItemSelect = BuscaDescricao("AtoPessoal", glfMovimento(4, 1), "CdAtoPessoal", "DsAtoPessoal", "")
                    glfMovimento(5, 1) = Mid(glbItemSelect, 1, 20)

                    If snpWk!cdtipoEfetividade.Value > 0 Then
                      glfMovimento(6, 1) = snpWk!cdtipoEfetividade.Value
                      glfMovimento(7, 1) = Mid(UCase(BuscaDescricao("TipoEfetividade", glfMovimento(6, 1), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, 1), "cdTipoEfetividade", "dsTipoEfetividade", ""), 1, 50)
                    End If

                    glfMovimento(8, 1) = VB6Methods.Format6(snpWk!dtInicioValidade.Value, "dd/mm/yyyy", 0, 0)

                    If VB6Methods.IsDate6(snpWk!DtFinalValidade.Value) Then
                      glfMovimento(10, 1) = VB6Methods.Format6(snpWk!DtFinalValidade.Value, "dd/mm/yyyy", 0, 0)
                          ' With a valid end date, the month difference between the parameter
                          ' start and end goes to msknrOcor and to column 9 as the occurrence
                          ' count.
                          msknrOcor.Text = VB6VariantMethods.DateDiff6("m", snpWk!dtInicioValidade.Value, snpWk!DtFinalValidade.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                          glfMovimento(9, 1) = msknrOcor.Text
                      End If

                    glfMovimento(11, 1) = snpWk!cdTipoDocumentoLegal.Value
                    If VB.Val(glfMovimento(11, 1)) > 0 Then
                      glfMovimento(12, 1) = BuscaDescricao("TipoDocumentoLegal", snpWk!cdTipoDocumentoLegal.Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                    End If

                    glfMovimento(13, 1) = snpWk!dtAnoDocumentoLegal.Value
                    glfMovimento(14, 1) = snpWk!nrDocumentoLegal.Value
                    glfMovimento(15, 1) = snpWk!cdTipoMovimentoAto.Value
                    glfMovimento(27, 1) = BuscaDescricao("AtoPessoal", snpWk!cdAtoPessoal.Value, "CdAtoPessoal", "DsAtoPessoal", "")

                    ' Same document lookup as for real movements. A failed query ends the routine
                    ' the same way.
                    If VB.Val(glfMovimento(11, 1)) > 0 Then
                      sql = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk!cdTipoDocumentoLegal.Value & " and DtAnoDocumentoLegal = " & snpWk!dtAnoDocumentoLegal.Value & " AND NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpWk!nrDocumentoLegal.Value) & """"

                      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpw2) Then
                        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                      End If

                      If Not snpw2.EOF Then
                        glfMovimento(16, 1) = snpw2!DsDocumentoLegal.Value
                        glfMovimento(26, 1) = snpw2!CdFundamentacaoLegal.Value
                        glfMovimento(17, 1) = VB6Methods.Format6(snpw2!DtEmissao.Value, "dd/mm/yyyy", 0, 0)
                        glfMovimento(18, 1) = VB6Methods.Format6(snpw2!dtPublicacao.Value, "dd/mm/yyyy", 0, 0)
                        glbItemSelect = ""

                        glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2!CdTipoPublicacao.Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                        glfMovimento(20, 1) = Mid(snpw2!CdTipoPublicacao.Value & "-" & glbItemSelect, 1, 20)
                        glfMovimento(21, 1) = snpw2!DtAnoOficial.Value & "/" & snpw2!NrOficial.Value

                        glfMovimento(22, 1) = ""
                        ' Here the movement type comes from the AtoPessoal table for the
                        ' parameter's act, because there is no movement record. A blank result
                        ' gives 0, and none of the type branches run.
                        glfAux = Val(BuscaDescricao("AtoPessoal", snpWk!cdAtoPessoal.Value, "CdAtoPessoal", "CdTipoMovimentoAto", ""))
                        If glfAux = 6 Then
                          If Not (Trim(glfMovimento(24, 1)) = "") Then
                            glbItemSelect = glfMovimento(24, 1) & "-" & BuscaDescricao("Verba", glfMovimento(24, 1), "cdVerba", "DsVerba", "")
                            glfMovimento(22, 1) = Mid("VERBA: " & glbItemSelect, 1, 100)
                          End If
                        End If

                        If glfAux = 3 Then
                          If Not (Trim(glfMovimento(24, 1)) = "") Then
                            glbItemSelect = glfMovimento(24, 1)
                            glfAux = supRetiraRetorno()

                            glfAux2 = glbItemSelect
                            glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")

                            sql = BuscaFuncaoCargo(glfAux, glfAux2)
                            glfMovimento(22, 1) = Mid("CARGO = " & glfAux & "-" & LCase(glbItemSelect) & ",  FUNÇÃO: " & LCase(glfAux2 & "-" & sql), 1, 100)
                          End If
                        End If

                        If glfAux = 5 Then
                          glfAux = 0
                          glfAux3 = 0
                          glfAux4 = 0
                          glfAux5 = 0
                          ' VerificaCedido gets the parameter dates from columns 8 and 10, which
                          ' hold display text.
                          glbItemSelect = VerificaCedido(snp!cdMatricula.Value, snp!Sqcontrato.Value, glfMovimento(8, 1), TrataNulo(glfMovimento(10, 1), "S"))

                          If glbItemSelect <> "Sim" Then
                            If Not (Trim(glfMovimento(24, 1)) = "") Then
                              glfAux = glfMovimento(24, 1)
                              glfMovimento(22, 1) = "AFASTADO: "
                              If glfAux > 0 Then
                                glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
                                glfMovimento(22, 1) = glfMovimento(22, 1) & glfAux & "-" & Trim(LCase(glbItemSelect))
                              End If
                            End If
                          Else
                            If Not (Trim(glfMovimento(24, 1)) = "") Then
                              glfAux5 = glfMovimento(24, 1)

                              glfMovimento(22, 1) = IIf(glfAux3 = 0, "CEDIDO PARA: ", "CEDIDO DE ")
                              If glfAux4 > 0 Then
                                glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
                                glfMovimento(22, 1) = glfMovimento(22, 1) & glfAux4 & "-" & LCase(glbItemSelect) & "."
                              End If

                              If glfAux5 > 0 Then
                                glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
                                glfMovimento(22, 1) = glfMovimento(22, 1) & " CD.AFAST.:" & glfAux5 & "-" & Trim(LCase(glbItemSelect))
                              End If
                            End If
                          End If
                        End If
                      End If

                      snpw2.Close()
                    End If
                  End If
                End If
              End If
            End If
          End If

          ' Closed on both paths, after it was either looped over or found empty.
          snpMov.Close()

          ' Every row whose column 1 holds a registration number is inserted, so blank placeholder
          ' rows are skipped.
          For j = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
            If Trim(glfMovimento(1, j)) <> "" Then
              ' The 26 column names must stay in the same order as the values appended below.
              ' Adding or moving a column means changing both lists together.
              sql = "INSERT INTO " & glfNomeTabela & "
                                   (
                                       CdMatricula, 
                                       SqContrato, 
                                       sequencia, 
                                       nmFuncionario, 
                                       cdTipoMovimentoAto, 
                                       dsTipoMovimentoAto, 
                                       cdTipoEfetividade, 
                                       dsTipoEfetividade, 
                                       dtInicioValidade, 
                                       sqMovimento, 
                                       cdReferencia, 
                                       DtFinalValidade, 
                                       NrOcorrencia, 
                                       cdTipoDocumentoLegal, 
                                       dsTipoDocumentoLegal, 
                                       DtAnoDocumentoLegal, 
                                       nrDocumentoLegal, 
                                       TipoAto, 
                                       DsAtoPessoal, 
                                       dsAtoLegal, 
                                       dtEmissao, 
                                       dtPublicacao, 
                                       Fundamento, 
                                       TipoPublicacao, 
                                       nrOficial, 
                                       FatoGerador
                                   ) 
                               VALUES 
                                   ("
              sql = sql & glfMovimento(1, j)
              sql = sql & ", " & glfMovimento(2, j)
              ' sequencia is the row number j, so it follows the movement ordering within each
              ' employee.
              sql = sql & ", " & j
              ' Each text value passes through supDuplicaAspas and is wrapped in double quotes.
              ' Numeric values pass through VB.Val, so blanks become 0.
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(3, j)) & """"

              sql = sql & ", " & VB.Val(glfMovimento(15, j))
              ' dsTipoMovimentoAto receives column 5, the 20-character act description.
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(5, j)) & """"
              sql = sql & ", " & VB.Val(glfMovimento(6, j))
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(7, j)) & """"
              sql = sql & ", #" & VB6Methods.Format6(glfMovimento(8, j), "mm/dd/yyyy", 0, 0) & "#"
              ' sqMovimento falls back to the row number when column 23 is blank or 0. For
              ' example, a row built from the parameter row is written with sqMovimento 1.
              If VB.Val(glfMovimento(23, j)) > 0 Then
                sql = sql & ", " & VB.Val(glfMovimento(23, j))
              Else
                sql = sql & ", " & j
              End If
              sql = sql & ", """ & supDuplicaAspas(TrataNulo(glfMovimento(24, j), "S")) & """"
              ' Empty or non-date text in column 10 is written as null rather than as a date
              ' literal.
              If VB6Methods.IsDate6(glfMovimento(10, j)) Then
                sql = sql & ", #" & VB6Methods.Format6(glfMovimento(10, j), "mm/dd/yyyy", 0, 0) & "#"
              Else
                sql = sql & ", null"
              End If
              sql = sql & ", " & VB.Val(glfMovimento(9, j))

              sql = sql & ", " & VB.Val(glfMovimento(11, j))
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(12, j)) & """"
              sql = sql & ", " & VB.Val(glfMovimento(13, j))
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(14, j)) & """"
              sql = sql & ", " & VB.Val(glfMovimento(4, j))
              ' DsAtoPessoal is looked up again in full, not taken from the truncated column 5.
              glbParametro = BuscaDescricao("AtoPessoal", VB.Val(glfMovimento(4, j)), "CdAtoPessoal", "DsAtoPessoal", "")
              sql = sql & ", """ & supDuplicaAspas(glbParametro) & """"
              ' dsAtoLegal and FatoGerador are cut to 255 characters before insertion.
              sql = sql & ", """ & supDuplicaAspas(Mid(glfMovimento(16, j), 1, 255)) & """"

              If VB6Methods.IsDate6(glfMovimento(17, j)) Then
                sql = sql & ", #" & VB6Methods.Format6(glfMovimento(17, j), "mm/dd/yyyy", 0, 0) & "#"
              Else
                sql = sql & ", null"
              End If

              If VB6Methods.IsDate6(glfMovimento(18, j)) Then
                sql = sql & ", #" & VB6Methods.Format6(glfMovimento(18, j), "mm/dd/yyyy", 0, 0) & "#"
              Else
                sql = sql & ", null"
              End If

              sql = sql & ", """ & supDuplicaAspas(glfMovimento(19, j)) & """"
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(20, j)) & """"
              sql = sql & ", """ & supDuplicaAspas(glfMovimento(21, j)) & """"
              sql = sql & ", """ & supDuplicaAspas(Mid(glfMovimento(22, j), 1, 255)) & """"
              sql = sql & ")"
              ' The insert result is not checked, so the loop continues even if a row fails.
              If supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> 0 Then
              End If
            End If
          Next j
        End If
        snp.MoveNext()
            End While

      ' The employee list is closed only after the loop completes. The cancel path closes it
      ' through FimFuncionarioGeralTabela.
      snp.Close()

      VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
      ' MontaGrid runs with the hourglass pointer shown, after every employee's rows are in the
      ' work table.
      MontaGrid()

      ' When chkGera is checked, only Grava may be enabled, subject to permission. Otherwise Grava
      ' is disabled and Exclui follows the delete permission.
      If chkGera.Value = 1 Then
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      Else
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = False
      End If

      VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End If
' Target of the cancel jump. Reaching it this way skips the grid refresh and the button changes.
Saida:
  End Sub

End Class
