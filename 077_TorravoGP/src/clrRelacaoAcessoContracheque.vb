' Prints a fixed-width report from the EmpresaMatricula table, in one of two modes chosen by a
' check box. The Imprime button handler reads that box: value 1 lists only logons that several
' different people share, and any other value lists every row ordered by name. Both print routines
' build each output line in one reused 132-space buffer through supMontaLinha and send it with
' supImprimeLinha, between supInicializaRelatorio and supFinalizaRelatorio. Query text passes
' through the shared glbSQL global, so each query overwrites the previous one.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The form is handed to the SUControlador base constructor; the button bar and check box below are
''' the controls whose events and state drive printing.
''' </summary>
Public Class clrRelacaoAcessoContracheque

    Inherits SULibrary.SUControlador

#Region " Windows Form Designer generated codeImplements "

    ''' <summary>
    ''' Buttons are looked up by key: "Imprime" is re-enabled after each print, and "Limpa" is shown
    ''' on load.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' A value of 1 selects the divergent-logon report; any other value prints the full list.
    ''' </summary>
    Public WithEvents chkListaDivergente As SUControls.ISUCheckBox

#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Prints one group per shared logon. Each group has one line for each matching row and ends
    ''' with a blank line.
    ''' </summary>
    Private Sub ImprimeDivergente()

          Dim rstFuncionario1 As DAORecordset
          Dim rstFuncionario2 As DAORecordset

          Dim strLinha As String
          Dim strTitulo As String

          strTitulo = ""
          ' A logon qualifies when another row has it with both a different cdPessoa and a
          ' different nmPessoa. For example, rows (x, 1, A) and (x, 2, B) list x, but (x, 1, A)
          ' and (x, 2, A) do not, because the names match.
          glbSQL = "SELECT DISTINCT dsLogonIntranet FROM EmpresaMatricula A"
          glbSQL = glbSQL + " WHERE A.dsLogonIntranet IN"
          glbSQL = glbSQL + " (SELECT B.dsLogonIntranet FROM EmpresaMatricula B"
          glbSQL = glbSQL + " WHERE B.dsLogonIntranet = A.dsLogonIntranet"
          glbSQL = glbSQL + " AND B.cdPessoa <> A.cdPessoa"
          glbSQL = glbSQL + " AND B.nmPessoa <> A.nmPessoa)"
          ' Rows with an empty logon are left out, so blank logons are never grouped together.
          glbSQL = glbSQL + " AND dsLogonIntranet <> ''"
          glbSQL = glbSQL + " ORDER BY dsLogonIntranet"

          ' Everything below runs only when the query opens. If it fails, the method does nothing
          ' further.
          If Not supCreateRecordset(glbSQL, 0, _
                                glbDatabase, _
                                glbDataBaseODBC, TipoRecordset.SomenteLeitura, _
                                glbPlataforma, _
                                rstFuncionario1) Then
          Else
              If rstFuncionario1.EOF Then
                  supSMsgBox("Não há informações para impressão.", vbOKOnly + vbInformation)
              Else
                  ' The header is a chain of <@...@> segments: company name, title, month/year of
                  ' glbDtRef, and the column headings. The spacing in the headings matches the
                  ' column start values used below.
                  If supInicializaRelatorio(179, _
                                           "<@" & glbNomeEmpresa & "@>" & _
                                           "<@" & _
                                            strTitulo & _
                                            "Relação de Acesso ao Contracheque com Logon Inválido@>" & _
                                           "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                             "<@ Logon da Intranet" & _
                                             Space(34) & "Nome" & _
                                             Space(60) & "Contrato" & _
                                             Space(01) & "Empresa@>", _
                                           Nothing) Then


                      ' The buffer is filled once, not per row. The logon written at position 2
                      ' stays in place for every detail line of its group, because inner rows
                      ' rewrite only positions 53 and beyond.
                      strLinha = Space(132)

                      While Not rstFuncionario1.EOF
                          ' Mid truncates the logon to 50 characters so it fits its field. The
                          ' start values 2, 53, 115, 123, 124 and 128 step past each field's
                          ' width, keeping the columns within the 132-character line.
                          supMontaLinha(strLinha, _
                                        Mid(rstFuncionario1("dsLogonIntranet").Value, 1, 50), _
                                        50, _
                                        "E", _
                                        2)

                          ' Single quotes in the logon are doubled so the value stays one SQL
                          ' string literal. All rows carrying that logon are reopened here to
                          ' print their details.
                          glbSQL = "SELECT * FROM EmpresaMatricula Where dsLogonIntranet = '" & Replace("" & rstFuncionario1("dsLogonIntranet").Value, "'", "''") & "'"

                          If Not supCreateRecordset(glbSQL, 0, _
                                                glbDatabase, _
                                                glbDataBaseODBC, TipoRecordset.SomenteLeitura, _
                                                glbPlataforma, _
                                                rstFuncionario2) Then
                          End If

                          While Not rstFuncionario2.EOF
                              supMontaLinha(strLinha, _
                                          Mid(rstFuncionario2("nmPessoa").Value, 1, 60), _
                                          60, _
                                          "E", _
                                          53)

                              ' The "0-0" mask places a hyphen before the last digit, so 12345
                              ' prints as 1234-5.
                              supMontaLinha(strLinha, _
                                          VB6Methods.Format6(rstFuncionario2("cdMatricula").Value, "0-0", 0, 0), _
                                          8, _
                                          "D", _
                                          115)

                              supMontaLinha(strLinha, _
                                            "/", _
                                            1, _
                                            "C", _
                                            123)

                              supMontaLinha(strLinha, _
                                              rstFuncionario2("Sqcontrato").Value, _
                                              1, _
                                              "D", _
                                              124)

                              ' "###0" prints the company code without leading zeros but with at
                              ' least one digit, so 0 prints as 0.
                              supMontaLinha(strLinha, _
                                            VB6Methods.Format6(rstFuncionario2("cdEmpresa").Value, "###0", 0, 0), _
                                            4, _
                                            "D", _
                                            128)

                              supImprimeLinha(strLinha, "")
                              rstFuncionario2.MoveNext()
                          End While

                          ' The inner recordset is closed before the next logon reopens it through
                          ' the same variable.
                          rstFuncionario2.Close()

                          ' An empty line separates one logon's group from the next.
                          supImprimeLinha("", "")

                          rstFuncionario1.MoveNext()
                      End While

                      supFinalizaRelatorio(Nothing)

                  End If
              End If

              rstFuncionario1.Close()

              ' The pointer is reset and Imprime re-enabled whether or not anything was printed.
              VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
              sbbButtonBar.Buttons("Imprime").Enabled = True

          End If

    End Sub

    ''' <summary>
    ''' Prints every EmpresaMatricula row, one line each, with the same columns and header layout as
    ''' the divergent report.
    ''' </summary>
    Private Sub ImprimeFuncionarios()

          Dim rstFuncionario1 As DAORecordset

          Dim strLinha As String
          Dim strTitulo As String

          strTitulo = ""
          ' Ordering by nmPessoa puts rows of the same person next to each other, regardless of
          ' logon.
          glbSQL = "SELECT * FROM EmpresaMatricula Order by nmPessoa"
          If Not supCreateRecordset(glbSQL, 0, _
                                 glbDatabase, _
                                 glbDataBaseODBC, TipoRecordset.SomenteLeitura, _
                                 glbPlataforma, _
                                 rstFuncionario1) Then
          Else
              If rstFuncionario1.EOF Then
                  supSMsgBox("Não há informações para impressão.", vbOKOnly + vbInformation)
              Else
                  If supInicializaRelatorio(179, _
                                           "<@" & glbNomeEmpresa & "@>" & _
                                           "<@" & _
                                            strTitulo & _
                                            "Relação de Acesso ao Contracheque@>" & _
                                           "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                             "<@ Logon da Intranet" & _
                                             Space(34) & "Nome" & _
                                             Space(60) & "Contrato" & _
                                             Space(01) & "Empresa@>", _
                                           Nothing) Then

                      strLinha = Space(132)
                      ' The buffer is not cleared between rows; each field is written again at the
                      ' same positions on every row.
                      While Not rstFuncionario1.EOF
                          supMontaLinha(strLinha, _
                                       Mid(rstFuncionario1("dsLogonIntranet").Value, 1, 50), _
                                       50, _
                                       "E", _
                                       2)

                          supMontaLinha(strLinha, _
                                        Mid(rstFuncionario1("nmPessoa").Value, 1, 60), _
                                        60, _
                                        "E", _
                                        53)

                          supMontaLinha(strLinha, _
                                        VB6Methods.Format6(rstFuncionario1("cdMatricula").Value, "0-0", 0, 0), _
                                        8, _
                                        "D", _
                                        115)

                          supMontaLinha(strLinha, _
                                        "/", _
                                        1, _
                                        "C", _
                                        123)

                          supMontaLinha(strLinha, _
                                          rstFuncionario1("Sqcontrato").Value, _
                                          1, _
                                          "D", _
                                          124)

                          supMontaLinha(strLinha, _
                                        VB6Methods.Format6(rstFuncionario1("cdEmpresa").Value, "###0", 0, 0), _
                                        4, _
                                        "D", _
                                        128)

                          supImprimeLinha(strLinha, "")
                          rstFuncionario1.MoveNext()
                      End While

                      supFinalizaRelatorio(Nothing)

                  End If
              End If

              rstFuncionario1.Close()

              VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
              sbbButtonBar.Buttons("Imprime").Enabled = True

          End If

  End Sub

    ''' <summary>
    ''' Re-applies default properties to the form, enables Imprime and shows Limpa. Any exception
    ''' goes to supTrataErro with the VB Err object.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)

            With Me
                sbbButtonBar.Buttons("Imprime").Enabled = True
                sbbButtonBar.Buttons("Limpa").Visible = True

            End With

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            ' Only the exact value 1 picks the divergent report, and each call prints one report.
            If chkListaDivergente.Value = 1 Then
                Call ImprimeDivergente()
            Else
                Call ImprimeFuncionarios()
            End If
        Catch excError As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            With Me
               ' Clearing returns the screen to the divergent-logon mode and makes printing
               ' available again.
               chkListaDivergente.Value = 1
               sbbButtonBar.Buttons("Imprime").Enabled = True
            End With
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
