' A Windows form that collects options, chooses an output text file and offers lookups used while
' building an export from the company database. ApuraTempo turns a pair of dates into a six-digit
' years/months/days string. BuscaInformacaoCadastroAtuarial and BuscaDescricaoTabela read a single
' column from SicapCadastro or from a caller-named table. AbreArquivo and the file-name button
' share LocNmDiretorio, locNmArquivo and locTxtNomeArq, which they split and rebuild into
' txtNMArquivo.Text. The button bar starts selection or generation, and the cancel button sets
' locCancela.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmSicapGera
  Inherits frmBase
  Dim dadosSelecaoFuncionario As Seleciona
  Dim snpProcesso As DAORecordset
  Dim snpEndereco As DAORecordset
  Dim snpWk As DAORecordset
  Dim snpWk2 As DAORecordset
  Dim snpFicha As DAORecordset
  Dim locNivelCabecalho As Short
  Dim locTabelaWork As String
  Dim locNumeroArquivo As Short
  Dim locNomeArquivo As String
  Dim locRegistro As String
  ''' <summary>
  ''' Directory part of the output path, including its trailing backslash once a path has been
  ''' split. The file-name button and AbreArquivo both read and overwrite it.
  ''' </summary>
  Dim LocNmDiretorio As String
  Dim locNmArquivo As String
  Dim LocInExiste As Short
  Dim locMascara As String
  Dim LocTamanhoMascara As Short
  Dim locContador As Short
  ''' <summary>
  ''' Set to -1 (VB True) when the user confirms cancellation and to 0 when they decline.
  ''' </summary>
  Dim locCancela As Short
  Dim LocNomeTabela As String
  Dim LocTotalReg As Short
  Dim LocInQuebra As Short
  ''' <summary>
  ''' Bare output file name. A ".txt" extension is appended when it is missing.
  ''' </summary>
  Dim locTxtNomeArq As String
  Dim locSelecionou As Short
  Dim LocNivel As Short
  Dim x As Short
  Dim locTpCalculo As Short
  Dim locCdAux As Short
  Dim locVlAux As Double
  Dim locsgUF As VB6FixedString
  Dim LocPercPatronal As Double
  Dim LocInTransfer As String
  Dim LocDtInicio As String
  Dim LocDtFim As String
  Dim locVlAcum As Double
  Dim LocVerbasFicha As String
  Dim locCdVerba As Short
  Dim locCdVerbaAux As Short
  Dim locNroArquivo As Short
  Dim locRetorno As Short
  Dim locDrive As String
  Dim locprivez As Short
  Dim locNome As String
  Dim locEntePublico As Short
  Dim locVlBase As Double
  Dim locVlContribui As Double
  Dim locVlEncargo As Double
  Dim LocAliEncargo As Double
  Dim LocAliContrib As Double
  Dim locValor As Double
  Dim LoccdMatricula As Integer
  Dim locSqcontrato As Short
  Dim locNrMatricula As String
  Dim LocNomeTabelaWork As String
  Public Frame3D1 As VB6ControlArray(Of SUControls.SUFrame)
  Public Label7 As VB6ControlArray(Of SUControls.SULabel)
  Public Label1 As VB6ControlArray(Of SUControls.SULabel)
  ''' <summary>
  ''' Returns one column, named by PCampo, for a registration and contract pair. It returns "" when
  ''' the recordset cannot be opened or no row matches. PCampo is placed into the SQL as written, so
  ''' it must be a real column name.
  ''' </summary>
  Private Function BuscaInformacaoCadastroAtuarial(
                                      ByVal PMatricula,
                                      ByVal PContrato,
                                      ByVal PCampo) As String
    '############################################################################################
    Dim sSQL As String
    '############################################################################################
    BuscaInformacaoCadastroAtuarial = ""
    ' Val makes both keys numeric, so "123abc" becomes 123 and a non-numeric value becomes 0.
    sSQL = "Select " & PCampo & " from SicapCadastro where CdMatricula = " & Val(PMatricula) & " and SqContrato = " & Val(PContrato)
    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO_OPEN_SNAPSHOT, glbPlataforma) Then
      'erro ao abrir a tabela
    Else
      'a abertura foi bem sucedida
      If Not glbSnapShot.EOF Then
        ' Appending "" turns a database Null into an empty string.
        BuscaInformacaoCadastroAtuarial = glbSnapShot.Fields(PCampo).Value & ""
      End If
      ' The shared glbSnapShot is closed only on the branch where it was opened.
      glbSnapShot.Close()
    End If
  End Function

  ''' <summary>
  ''' Returns elapsed time as "YYMMDD". Whole years come from the month count, then the remaining
  ''' months, then the remaining days counted inclusively. Example: from the 15th of January to the
  ''' 10th of March three years later gives 38 month boundaries and so 3 years. The auxiliary date
  ''' overshoots to 15 March, steps back to 15 February with 1 month, and in a non-leap year leaves
  ''' 23+1 = 24 days, giving "030124".
  ''' </summary>
  Private Function ApuraTempo(ByVal PDtInicio, ByVal PdtFim) As String
    Dim locAno As Short, locMeses As Short, locDias As Short
    Dim locTotalMeses As Short
    ApuraTempo = "" 'totalmente limpa a variavel
    locTotalMeses = VB6VariantMethods.DateDiff6("m", PDtInicio, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) 'retorna o total de meses entre as duas datas
    locAno = locTotalMeses \ 12 'retorna o total de inteiros em anos entre as datas informadas
    ApuraTempo = VB6VariantMethods.DateAdd6("yyyy", locAno, PDtInicio) 'Retorna a data que será usada no calculo dos dias
    locMeses = VB6VariantMethods.DateDiff6("m", ApuraTempo, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) 'retorna o total de meses da data auxiliar
    ApuraTempo = VB6VariantMethods.DateAdd6("m", locMeses, ApuraTempo) 'calcula meses restantes 
    ' Comparing formatted yyyy/mm/dd strings puts the dates in calendar order, so this finds an
    ' auxiliary date that has passed the end date.
    If VB6Methods.Format6(ApuraTempo, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PdtFim, "yyyy/mm/dd", 0, 0) Then
      '******** novo cálculo para meses - Iremos necessitar dias na competencia
      ApuraTempo = VB6VariantMethods.DateAdd6("m", -1, ApuraTempo)
      locMeses = locMeses - 1
      ' Months fall to -1 when adding whole years already passes the end date. Example: from the
      ' 20th of January to the 10th of January three years later, the count is redone against the
      ' 10th of December. That gives 35 months, so 2 years and 11 months, with the auxiliary date
      ' at 20 December, and 21+1 = 22 days, giving "021122".
      If locMeses = -1 Then
        locTotalMeses = VB6VariantMethods.DateDiff6("m", PDtInicio, VB6VariantMethods.DateAdd6("m", -1, PdtFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) 'retorna o total de meses entre as duas datas
        locAno = locTotalMeses \ 12 'retorna o total de inteiros em anos entre as datas informadas
        ApuraTempo = VB6VariantMethods.DateAdd6("yyyy", locAno, PDtInicio) 'Retorna a data que será usada no calculo dos dias
        locMeses = VB6VariantMethods.DateDiff6("m", ApuraTempo, VB6VariantMethods.DateAdd6("m", -1, PdtFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) 'retorna o total de meses da data auxiliar
        ApuraTempo = VB6VariantMethods.DateAdd6("m", locMeses, ApuraTempo)
      End If
    End If
    ' The +1 counts both the auxiliary date and the end date.
    locDias = VB6VariantMethods.DateDiff6("d", ApuraTempo, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 'obtem a diferença entre a data auxiliar e a data final
    ' The same day of the month means a whole number of months, so no leftover days are reported.
    If Day(ApuraTempo) = Day(PdtFim) Then locDias = 0 'caso os dias sejam iguais, não contabilizar
    ApuraTempo = VB6Methods.Format6(locAno, "00", 0, 0) & VB6Methods.Format6(locMeses, "00", 0, 0) & VB6Methods.Format6(locDias, "00", 0, 0)
  End Function
  ''' <summary>
  ''' Returns an open file number for output, or -1 when the directory does not exist or the file
  ''' cannot be created. Under On Error Resume Next, only the FileOpen result is checked through
  ''' Err. The method also rewrites txtNMArquivo.Text, LocNmDiretorio and locNmArquivo.
  ''' </summary>
  Private Function AbreArquivo(ByVal PArquivo) As Short
    ' This local has the same name as the form field, so the field is not changed here.
    Dim locNumeroArquivo As Short
    Dim i As Short
    AbreArquivo = -1
    On Error Resume Next
    'Verifica qual o próximo número livre de arquivo
    locNumeroArquivo = VB6FileMethods.FreeFile6(0)
    'Seta a variável LocNmDiretorio com o diretório corrente, se estiver vazia
    If (LocNmDiretorio = "") Then
      LocNmDiretorio = VB6VariantMethods.CurDir6("")
    End If
    If VB.Right(LocNmDiretorio, 1) = "\" Then
      txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
    Else
      txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
    End If
    ' The case-insensitive search covers the whole path, so ".txt" anywhere in it stops the
    ' extension from being appended.
    If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
      locTxtNomeArq = locTxtNomeArq & ".txt"
    End If

    ' The full path is rebuilt so that it includes any extension just added.
    If VB.Right(LocNmDiretorio, 1) = "\" Then
      txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
    Else
      txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
    End If
    'Recupera somente o nome do arquivo para constituir o nome do arquivo
    LocNmDiretorio = " "
    locNmArquivo = " "
    ' Walking back from the end, the first position with a backslash at or after it gives the last
    ' backslash. For example, "C:\dados\arq.txt" splits into "C:\dados\" and "arq.txt".
    For i = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
      If InStr(CInt(i), txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
        LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(CInt(i), txtNMArquivo.Text, "\", CompareMethod.Text))
        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
        Exit For
      End If
    Next
    ' Dir with the Directory attribute returns "" for a missing directory, so the method exits
    ' still returning -1.
    If VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
      supSMsgBox("O caminho informado é inválido.", vbExclamation + vbOKOnly)
      Exit Function
    Else
      locNmArquivo = txtNMArquivo.Text
      ' This Dir call also matches ordinary files, so an existing output file is deleted before it
      ' is recreated.
      If VB6Methods.Dir6(locNmArquivo, FileAttribute.Directory) <> "" Then
        Kill(locNmArquivo)
      End If
      VB6FileMethods.FileOpen6(locNumeroArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
      If Err.Number <> 0 Then
        'Mensagem de Erro para arquivo não gerado
        supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, vbExclamation)
        Exit Function
      End If
    End If
    AbreArquivo = locNumeroArquivo
  End Function
  ''' <summary>
  ''' Reads one description column from any table by key. When PTipo is True the key is compared as
  ''' a number through Val. Otherwise it is compared as a quoted string. It returns "" when nothing
  ''' matches or the open fails.
  ''' </summary>
  Private Function BuscaDescricaoTabela(ByVal parTabela, ByVal parCodigo, ByVal parCampoChave, ByVal parCampoDescricao, ByVal PTipo) As String
    Dim lSnapTabela As DAORecordset
    BuscaDescricaoTabela = ""
    If PTipo = True Then
      If supCreateRecordset("select " & parCampoDescricao & " from " & parTabela &
                    " where " & parCampoChave & " = " & Val(parCodigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO_OPEN_SNAPSHOT, glbPlataforma, lSnapTabela) = True Then
        If Not lSnapTabela.EOF Then
          BuscaDescricaoTabela = lSnapTabela(parCampoDescricao).Value
        End If
        Call lSnapTabela.Close()
      End If
    Else
      ' Embedded double quotes are doubled, so the value ab"c is sent as "ab""c".
      If supCreateRecordset("select " & parCampoDescricao & " from " & parTabela &
                    " where " & parCampoChave & " = """ & Replace(parCodigo & "", """", """""") & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO_OPEN_SNAPSHOT, glbPlataforma, lSnapTabela) = True Then
        If Not lSnapTabela.EOF Then
          BuscaDescricaoTabela = lSnapTabela(parCampoDescricao).Value
        End If
        Call lSnapTabela.Close()
      End If
    End If
  End Function
  ''' <summary>
  ''' The two option buttons are usable only while the checkbox is checked. Unchecking it also
  ''' clears them, so no earlier choice stays selected.
  ''' </summary>
  Private Sub chkCadServidor_Click() Handles chkCadServidor.Click
    '--------------------------------------------------------------------------------------------------
    Try
      If chkCadServidor.Value Then
        optAdmitidos.Enabled = True
        optCompleta.Enabled = True
      Else
        optAdmitidos.Enabled = False
        optCompleta.Enabled = False
        optAdmitidos.Value = False
        optCompleta.Value = False
      End If
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Private Sub chkCadServidor_Leave() Handles chkCadServidor.Leave
    '--------------------------------------------------------------------------------------------------
    Try
      ' When validation fails, the method leaves before the option buttons are synchronised.
      If Not supValidaCampo(chkCadServidor) Then Exit Sub

      If chkCadServidor.Value Then
        optAdmitidos.Enabled = True
        optCompleta.Enabled = True
      Else
        optAdmitidos.Enabled = False
        optCompleta.Enabled = False
        optAdmitidos.Value = False
        optCompleta.Value = False
      End If
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Private Sub chkRemuneracao_Leave() Handles chkRemuneracao.Leave
    '--------------------------------------------------------------------------------------------------
    Try
      If Not supValidaCampo(chkRemuneracao) Then Exit Sub
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Private Sub optAdmitidos_Leave() Handles optAdmitidos.Leave
    '--------------------------------------------------------------------------------------------------
    Try
      If Not supValidaCampo(optAdmitidos) Then Exit Sub
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Private Sub optCompleta_Leave() Handles optCompleta.Leave
    '--------------------------------------------------------------------------------------------------
    Try
      If Not supValidaCampo(optCompleta) Then Exit Sub
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
    '--------------------------------------------------------------------------------------------------
    Dim i As Short, varMsg As Integer, varExtensao As String, varTitulo As String, varNomeArquivo As String
    Dim varInicial As Short, varAuxExtensao As String, parOpcao As Short
    '--------------------------------------------------------------------------------------------------
    Try
      '*********************************SHOW CAIXA DIALOGO EM MODO DE ABERTURA*******************************
      VB6Methods.DoEvents6()
      varMsg = 2048
      varExtensao = "txt"
      ' The suggested name is the first 8 characters of the current name plus ".txt", so
      ' "remuneracao" becomes "remunera.txt".
      varNomeArquivo = Mid$(locTxtNomeArq, 1, 8) & ".txt"
      varTitulo = "Nome do Arquivo para Exportação "
      varInicial = 1
      varAuxExtensao = "Arq. p/Exportação (*.TXT)"
      parOpcao = 1
      ' Keeps the drive letter and colon of the current directory.
      locDrive = VB.Left(VB6VariantMethods.CurDir6(""), 2)
      LocNmDiretorio = VB6VariantMethods.CurDir6("")
      ' Cancelling the dialog clears both the text box and the stored file name.
      If Not Seleciona_Arquivo(varMsg, varExtensao, varNomeArquivo, varTitulo, varInicial, varAuxExtensao, parOpcao) Then
        txtNMArquivo.Text = ""
        locTxtNomeArq = ""
      Else
        ' The chosen path is taken from cmd.FileName and then split at its last backslash, in the
        ' same way AbreArquivo does.
        txtNMArquivo.Text = cmd.FileName
        LocNmDiretorio = " "
        locNmArquivo = " "
        For i = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
          If InStr(CInt(i), txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
            LocNmDiretorio = Mid$(txtNMArquivo.Text, 1, InStr(CInt(i), txtNMArquivo.Text, "\", CompareMethod.Text))
            locNmArquivo = Mid$(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
            Exit For
          End If
        Next
        locTxtNomeArq = locNmArquivo
        '*********************************************************************************************************
        If (LocNmDiretorio = "") Then
          LocNmDiretorio = VB6VariantMethods.CurDir6("")
        End If
        ' Appends ".txt" when the chosen name lacks it, before the full path is rebuilt in the
        ' text box.
        If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
          locTxtNomeArq = locTxtNomeArq & ".txt"
        End If
        If VB.Right(LocNmDiretorio, 1) = "\" Then
          txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
          txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
      End If
      Call supVoltaCampo(txtNMArquivo)
      ' Sending TAB moves focus past the file field once it has been filled.
      modRotinas.SendKeys("{TAB}", False)
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    '--------------------------------------------------------------------------------------------------
    Try
      ' Only the "Seleciona" and "Gera" event names are handled. Any other name is ignored.
      Select Case parEvento
        Case "Seleciona"
          Call cmdSeleciona_Click()
        Case "Gera"
          Call sbbButtonBar_Grava()
      End Select
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub
  Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
    '---------------------------------------------------------------------------------------------
    Try
      If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
        locCancela = -1
      Else
        locCancela = 0
      End If
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub
  Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
    '--------------------------------------------------------------------------------------------------
    Try
      ' Shows the default pointer while the mouse is over the cancel button.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub
End Class
