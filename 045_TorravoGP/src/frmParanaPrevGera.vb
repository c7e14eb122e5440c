' Generates a semicolon-separated text file of ParanaPrev contributions for one employee over a
' chosen month range, and prints a report of problems when the setup is incomplete. The generate
' button handler calls funGeraArquivoFuncionario. That method first loads the parameter tables,
' the person's identity data and all their contracts through funCarregaContratosParametros. It
' then validates them with funValidaTipoFundo. Only then does it write a header, one detail line
' per contract per month inside the contract's active period, and a trailer. For each detail line,
' subCarregaTipoFundoCompetencia must run before subCarregaValoresCompetencia, because the second
' reads the fund code that the first leaves in a shared field.
Imports SULibrary

Friend Class frmParanaPrevGera
	Inherits frmBase
	
	Private glfNrArquivo As Short
	Private glfRegistro As String
	Private glfNmDiretorio As String
	Private glfNmArquivo As String
	''' <summary>
	''' Cancel flag polled inside the generation loop. The cancel button sets it to True, which is
	''' stored as -1 in this Short, and any nonzero value stops the run.
	''' </summary>
	Private glfCancela As Short
	Private glfTotalReg As Short
	Private glfTxtNomeArq As String
	Private glfSelecionou As Short
	Private snpParametros As VBLibrary.DAORecordset
	Private snpPessoa As VBLibrary.DAORecordset
	Private glfNmFuncionario As String
	Private glfCdMatricula As Integer
	Private glfsqContrato As Short
	''' <summary>
	''' The three amounts below are filled by subCarregaValoresCompetencia for one contract and
	''' month. Each holds a SUM of VlMensal, or 0 when the sum comes back null.
	''' </summary>
	Private glfVlBaseCalculo As Decimal
	Private glfVlDescPrev As Decimal
	Private glfVlSeguroObrig As Decimal
	''' <summary>
	''' Set in Form_Load so that Form_Paint clears the form only on the first paint.
	''' </summary>
	Private glfInPrimeiraVez As Boolean
	''' <summary>
	''' Fund code, either "FF" or "FP", chosen per contract and month by
	''' subCarregaTipoFundoCompetencia. It is written into the detail line and also used to filter
	''' the value queries.
	''' </summary>
	Private glfCdTipoFundo As String
	''' <summary>
	''' Identity number and its state, read once per run from Pessoa and repeated on every detail
	''' line.
	''' </summary>
	Private glfNrRG As String
	Private glfUFPessoa As String
	Private glfcdPessoa As Integer

  Private Const FUNDO_FINANCEIRO As Short = 1
  Private Const FUNDO_PREVIDENCIA As Short = 2
  ''' <summary>
  ''' Literal list placed straight after "tpcalculo in" in every fichafinanceira query, so it must
  ''' keep its parentheses and surrounding spaces.
  ''' </summary>
  Private Const TIPOCALCULO_FOLHA As String = " (8, 9, 10) "

  ''' <summary>
  ''' Contracts of the selected person, filled from index 1. Index 0 is left unused, so UBound
  ''' equals the number of contracts.
  ''' </summary>
  Private glfMtzContratosFuncionario() As typContratosFuncionario
  ''' <summary>
  ''' Validation messages, filled from index 1. Index 0 stays empty, so a UBound above 0 means at
  ''' least one problem was found.
  ''' </summary>
  Private glfMtzCriticas() As String
  ''' <summary>
  ''' Verba codes read from the ParanaPrev parameter tables. A code of 0 means the setting was not
  ''' found.
  ''' </summary>
  Private glfParametrizacao As typVerbasParametrizacao

  ''' <summary>
  ''' Pairs the base-of-calculation verba with the social security discount verba for one fund type.
  ''' </summary>
  Friend Structure typVerbasBaseDesc
    Dim cdVerbaBaseCalculo As Integer
    Dim cdVerbaDescPrev As Integer
  End Structure

  ''' <summary>
  ''' Parameter snapshot with one typVerbasBaseDesc slot per fund, indexed by FUNDO_FINANCEIRO and
  ''' FUNDO_PREVIDENCIA.
  ''' </summary>
  Friend Structure typVerbasParametrizacao
    Implements System.ICloneable

    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public cdTipoFundo() As typVerbasBaseDesc
    Public cdVerbaSeguroObrigatorio As Integer
    Public cdOrgao As Integer

    Public Sub New(ByVal dummyArg As Boolean)
      InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
      ' ReDim(2) gives indexes 0 to 2, so the fund constants 1 and 2 can be used directly as
      ' indexes.
      ReDim cdTipoFundo(2)
    End Sub

    ''' <summary>
    ''' An array field inside a structure is a reference, so assigning Me would leave both copies
    ''' sharing cdTipoFundo. Clone replaces it with the array returned by CloneArray6.
    ''' </summary>
    Public Function Clone() As typVerbasParametrizacao
      Dim copia As typVerbasParametrizacao = Me
      copia.cdTipoFundo = VBLibrary.VB6Support.CloneArray6(Of typVerbasBaseDesc)(cdTipoFundo, False)
      Return copia
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function
  End Structure

  Friend Structure typContratosFuncionario
    Public cdMatricula As Integer
    Public sqContrato As Short
    Public nrMesAnoAdmissao As Integer
    Public nrMesAnoRescisao As Integer
  End Structure

  ''' <summary>
  ''' Returns True only after every query succeeds. It resets all parameters to 0 first, so a
  ''' missing row leaves 0 in place for funValidaTipoFundo to report. It then fills glfUFPessoa and
  ''' glfNrRG and rebuilds glfMtzContratosFuncionario for glbCdPessoa. Any failed recordset exits
  ''' with False, and an exception shows a translated message.
  ''' </summary>
  Private Function funCarregaContratosParametros() As Boolean
    Try

      Dim INDvb6to6CONT As Byte

      funCarregaContratosParametros = False

      'Carrega parametrização ParanaPrev

      glfParametrizacao.cdVerbaSeguroObrigatorio = 0
      glfParametrizacao.cdOrgao = 0

      ' Clears both fund slots so that values from a previous employee or run do not survive when
      ' a parameter row is absent.
      For INDvb6to6CONT = FUNDO_FINANCEIRO To FUNDO_PREVIDENCIA
        glfParametrizacao.cdTipoFundo(INDvb6to6CONT).cdVerbaBaseCalculo = 0
        glfParametrizacao.cdTipoFundo(INDvb6to6CONT).cdVerbaDescPrev = 0
      Next

      ' Only the first row of ParanaPrevParametros is used, which supplies the organ code and the
      ' mandatory insurance verba.
      If Not supCreateRecordset("SELECT TOP 1 * FROM ParanaPrevParametros", _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                           glbPlataforma, _
                           snpParametros) Then Exit Function

      If Not snpParametros.EOF Then

        glfParametrizacao.cdOrgao = snpParametros("cdOrgao").Value
        glfParametrizacao.cdVerbaSeguroObrigatorio = snpParametros("cdVerbaSeguroObrig").Value

      End If

      snpParametros.Close()

      ' The "FF" row fills the FUNDO_FINANCEIRO slot and the "FP" row below fills
      ' FUNDO_PREVIDENCIA. Each keeps only its first row.
      If Not supCreateRecordset("SELECT TOP 1 * FROM paranaprevverbas WHERE cdTipoFundo = ""FF""", _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                           glbPlataforma, _
                           snpParametros) Then Exit Function

      If Not snpParametros.EOF Then

        glfParametrizacao.cdTipoFundo(FUNDO_FINANCEIRO).cdVerbaBaseCalculo = snpParametros("cdVerbaBaseCalculo").Value
        glfParametrizacao.cdTipoFundo(FUNDO_FINANCEIRO).cdVerbaDescPrev = snpParametros("cdVerbaDescontoPrev").Value

      End If

      snpParametros.Close()

      If Not supCreateRecordset("SELECT TOP 1 * FROM paranaprevverbas WHERE cdTipoFundo = ""FP""", _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                           glbPlataforma, _
                           snpParametros) Then Exit Function

      If Not snpParametros.EOF Then

        glfParametrizacao.cdTipoFundo(FUNDO_PREVIDENCIA).cdVerbaBaseCalculo = snpParametros("cdVerbaBaseCalculo").Value
        glfParametrizacao.cdTipoFundo(FUNDO_PREVIDENCIA).cdVerbaDescPrev = snpParametros("cdVerbaDescontoPrev").Value

      End If

      snpParametros.Close()

      ' Identity number and state come from the person chosen on the form (glbCdPessoa), not from
      ' the contract.
      If Not supCreateRecordset("SELECT TOP 1 NrIdentidade, SgEstadoIdentidade FROM Pessoa " & _
                           "WHERE cdpessoa = " & glbCdPessoa, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                           glbPlataforma, _
                           snpPessoa) Then Exit Function

      glfUFPessoa = snpPessoa("SgEstadoIdentidade").Value
      glfNrRG = snpPessoa("NrIdentidade").Value

      snpPessoa.Close()

      'Carrega meses admitido e rescisao (YYYYMM) para todos os contratos (ativos e inativos)
      'desde a admissão do primeiro contrato, e verifica se ha pagamento pra cada um deles de
      'acordo com a parametrização.

      ReDim glfMtzContratosFuncionario(0)

      If Not supCreateRecordset("SELECT cdMatricula, sqcontrato, dtAdmissao, dtRescisao " & _
                           "FROM Funcionario " & _
                           "WHERE cdPessoa = " & glbCdPessoa, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                           glbPlataforma, _
                           snpPessoa) Then Exit Function

      ' Sized to RecordCount with index 0 unused. The Byte counter below limits this loop to 255
      ' contracts.
      ReDim glfMtzContratosFuncionario(snpPessoa.RecordCount)
      INDvb6to6CONT = 0

      Do While Not snpPessoa.EOF

        INDvb6to6CONT = INDvb6to6CONT + 1

        glfMtzContratosFuncionario(INDvb6to6CONT).cdMatricula = snpPessoa("cdMatricula").Value
        glfMtzContratosFuncionario(INDvb6to6CONT).sqContrato = snpPessoa("sqContrato").Value

        ' Builds a YYYYMM number by joining the year with a two-digit month. For example, 2015 and
        ' 3 become "201503", stored as 201503, so month order matches numeric order.
        glfMtzContratosFuncionario(INDvb6to6CONT).nrMesAnoAdmissao = _
          Year(snpPessoa("dtAdmissao").Value) & _
          VBLibrary.VB6Methods.Format6(Month(snpPessoa("dtAdmissao").Value), "00", 0, 0)

        ' 999999 marks a contract with no termination. Every competency number falls below it, so
        ' the contract counts as active up to the end of the range.
        glfMtzContratosFuncionario(INDvb6to6CONT).nrMesAnoRescisao = 999999
        If Not IsNull(snpPessoa("dtRescisao").Value) Then

          glfMtzContratosFuncionario(INDvb6to6CONT).nrMesAnoRescisao = _
            Val(Year(snpPessoa("dtRescisao").Value) & _
              VBLibrary.VB6Methods.Format6(Month(snpPessoa("dtRescisao").Value), "00", 0, 0))

        End If

        snpPessoa.MoveNext()

      Loop

      snpPessoa.Close()

      funCarregaContratosParametros = True

      Exit Function

    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Try
  End Function

  ''' <summary>
  ''' Returns True only when the whole file is written and closed. It stops early when loading or
  ''' validation fails, when the file cannot be opened, or on cancel. The caller deletes the file
  ''' whenever this returns False. For each contract it walks every month from the "De" field to the
  ''' "Até" field, and it writes a line only when that month lies between the contract's admission
  ''' and termination months.
  ''' </summary>
  Private Function funGeraArquivoFuncionario() As Boolean
    On Error GoTo Erro

    Dim INDcont As Short

    Dim dtCompetencia As Date
    Dim nrMesAnoCompetencia As Integer
    Dim InPagamentoFechado As Boolean
    Dim byUltimoContrato As Byte

    funGeraArquivoFuncionario = False

    ' Parameters and contracts must be loaded before validation, because funValidaTipoFundo reads
    ' glfParametrizacao and glfMtzContratosFuncionario.
    If Not funCarregaContratosParametros Then Exit Function

    If Not funValidaTipoFundo() Then

      supSMsgBox("Favor verificar as críticas. O arquivo não foi gerado.", vbOKOnly + vbExclamation)
      subImprimeCriticas()
      Exit Function

    End If

    ' The file name is the employee name with accents replaced. For example, "José Souza" becomes
    ' "JOSE SOUZA.txt".
    glfNmFuncionario = UCase(funTiraAcentuacao(glbNmFuncionario))

    ' When the folder box shows "My Computer", no folder is prefixed and the bare name is used.
    If txtNMArquivo.Path = "My Computer" Then
      glfNmArquivo = glfNmFuncionario & ".txt"
    Else
      glfNmArquivo = txtNMArquivo.Path & "\" & glfNmFuncionario & ".txt"
    End If

    glfNrArquivo = VBLibrary.VB6FileMethods.FreeFile6(0)

    ' Error trapping is relaxed just for the open, so a read-only or protected folder gives a
    ' friendly message instead of the generic handler. The next line restores the handler.
    On Error Resume Next

    VBLibrary.VB6FileMethods.FileOpen6(glfNrArquivo, glfNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

    If Err.Number <> 0 Then
      supSMsgBox("Não foi possível abrir o arquivo de geração nesta pasta. Provavelmente está protegida.", vbOKOnly + vbExclamation)
      Exit Function
    End If

    On Error GoTo Erro

    '1-) Grava registros do Header

    glfRegistro = ""
    ' Header layout: "H", six zeros, the reference month glbDtRef as MMYYYY, then the generation
    ' date as yyyymmdd and time as hhmmss.
    glfRegistro = glfRegistro & "H" & ";"
    glfRegistro = glfRegistro & VBLibrary.VB6Methods.String6(6, "0") & ";"
    glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0) & ";"
    glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(Now, "yyyymmdd", 0, 0) & ";"
    glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(Now, "hhmmss", 0, 0)

    VBLibrary.VB6FileMethods.FilePrintLine6(glfNrArquivo, glfRegistro)

    ' Line counter that starts at 1 for the header. It gains 1 per detail line and 1 for the
    ' trailer, so the trailer reports the total number of lines.
    INDcont = 1

    ' The loop index is the contract's position in the array, and that position is also written as
    ' the "ID do Segurado" field.
    For byUltimoContrato = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMtzContratosFuncionario, 1)

      ' Each contract restarts at the first month of the "De" field. The masked text is MM/YYYY,
      ' so "01/" makes it the first day of that month.
      dtCompetencia = VBLibrary.VB6Methods.CDate6("01/" & mskdtDe.FormattedText)

      Do

        ' GetInputState reports pending mouse or keyboard input. DoEvents then runs only when
        ' needed, which lets a click on the cancel button set glfCancela during a long run.
        If GetInputState() <> 0 Then VBLibrary.VB6Methods.DoEvents6()

        If glfCancela Then

          ' The file is closed before leaving, and the caller then deletes it because this returns
          ' False.
          VBLibrary.VB6FileMethods.FileClose6(glfNrArquivo)
          supSMsgBox("Processo cancelado.", vbOKOnly + vbInformation)

          Exit Function

        End If

        ' Competency as YYYYMM, compared with the contract's admission and termination months. For
        ' example, with admission 201503 and termination 201510, months 201502 and 201511 are
        ' skipped while 201503 through 201510 produce lines.
        nrMesAnoCompetencia = Val(Year(dtCompetencia) & VBLibrary.VB6Methods.Format6(Month(dtCompetencia), "00", 0, 0))

        InPagamentoFechado = True

        If nrMesAnoCompetencia < glfMtzContratosFuncionario(byUltimoContrato).nrMesAnoAdmissao Then
          InPagamentoFechado = False
        End If

        If InPagamentoFechado Then
          If nrMesAnoCompetencia > glfMtzContratosFuncionario(byUltimoContrato).nrMesAnoRescisao Then
            InPagamentoFechado = False
          End If
        End If

        If InPagamentoFechado Then

          'Tipo do Fundo

          glfRegistro = ""

          INDcont = INDcont + 1

          'Tipo do Registro

          glfRegistro = glfRegistro & "D" & ";"

          'Identidade - Documento de identidade com letras

          glfRegistro = glfRegistro & Trim(glfNrRG) & ";"

          'Identidade - Estado do documento de identidade

          glfRegistro = glfRegistro & If(Trim(glfUFPessoa) = "", Space(2), glfUFPessoa) & ";"

          'Nome do Segurado

          glfRegistro = glfRegistro & Trim(glbNmFuncionario) & ";"

          'ID do Segurado

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(byUltimoContrato, "00", 0, 0) & ";"

          '(Tipo do Fundo) Tipo de Plano (2 digitos)

          subCarregaTipoFundoCompetencia(dtCompetencia, byUltimoContrato)

          glfRegistro = glfRegistro & glfCdTipoFundo & ";"

          '(Data do Pagamento)

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(dtCompetencia, "mmyyyy", 0, 0) & ";"

          'Calcula valores para periodo, contrato e verba

          subCarregaValoresCompetencia(dtCompetencia, byUltimoContrato)

          'Contribuição do Participante

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(glfVlBaseCalculo * 100, VBLibrary.VB6Methods.String6(11, "0"), 0, 0) & ";"

          'Contribuição Facultativa

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(glfVlDescPrev * 100, VBLibrary.VB6Methods.String6(11, "0"), 0, 0) & ";"

          'Órgão Patrocinador

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(glfParametrizacao.cdOrgao, "00", 0, 0) & ";"

          'Código do Convênio (Não Gera)

          glfRegistro = glfRegistro & Space(8) & ";"

          'Código do Lotação (Não Gera)

          glfRegistro = glfRegistro & ";"

          'Data Percentual do Funcionário (Não Gera)

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.String6(4, "0") & ";"

          'Percentual do Funcionário (Não Gera)

          glfRegistro = glfRegistro & ";"

          'Status do Funcionário (Não Gera)

          glfRegistro = glfRegistro & ";"

          'PREENCHIMENTO EXCLUSIVO DO ÓRGÃO PATROCINADOR

          'Seguro de Vida

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(CDec(glfVlSeguroObrig * 100), VBLibrary.VB6Methods.String6(8, "0"), 0, 0) & ";"

          'Situação do Funcionário(Embora no layout seja informado que não é usado pelo Paraná Prev, o mesmo solicita
          'que zeros seja enviado no lugar de espaços)

          glfRegistro = glfRegistro & VBLibrary.VB6Methods.String6(3, "0")

          VBLibrary.VB6FileMethods.FilePrintLine6(glfNrArquivo, glfRegistro)

        End If

        ' Moves to the first day of the next month. The loop keeps going while that date is not
        ' past the first day of the "Até" month, so both end months are included.
        dtCompetencia = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dtCompetencia)

      Loop While dtCompetencia <= VBLibrary.VB6Methods.CDate6("01/" & MskDtAte.FormattedText)
    Next

    '4-) Grava registros do Trailer

    INDcont = INDcont + 1

    ' Trailer is "T" followed by the total line count in six digits. For example, a header, 3
    ' details and the trailer give "T;000005".
    glfRegistro = "T" & ";"
    glfRegistro = glfRegistro & VBLibrary.VB6Methods.Format6(INDcont, VBLibrary.VB6Methods.String6(6, "0"), 0, 0)

    VBLibrary.VB6FileMethods.FilePrintLine6(glfNrArquivo, glfRegistro)
    VBLibrary.VB6FileMethods.FileClose6(glfNrArquivo)

    funGeraArquivoFuncionario = True

    Exit Function

' Any other runtime error shows a translated message and returns False, so the caller deletes the
' partial file.
Erro:
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

  End Function

  ''' <summary>
  ''' Picks the fund code for one contract and month. It starts with "FF" and keeps it if
  ''' fichafinanceira has a row for that contract and month whose verba is an FF discount verba.
  ''' Otherwise it switches to "FP". When neither fund has such a row, glfCdTipoFundo is left as
  ''' "FP". The index refers to glfMtzContratosFuncionario.
  ''' </summary>
  Private Sub subCarregaTipoFundoCompetencia(ByVal pardtCompetencia As Date, ByVal parIndiceContrato As Byte)
    Try

      Dim snpFichaFinanceira As VBLibrary.DAORecordset

      ' Set before building the query, because the subquery takes the fund code from this field.
      glfCdTipoFundo = "FF"

      'Tenta encontrar base de calculo ou desconto para FF
      If Not supCreateRecordset("select top 1 VlMensal from fichafinanceira " & _
                                " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(parIndiceContrato).cdMatricula & _
                                " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(parIndiceContrato).sqContrato & _
                                " and MONTH(fichafinanceira.dtcompetencia) = " & Month(pardtCompetencia) & _
                                " and YEAR(fichafinanceira.dtcompetencia) = " & Year(pardtCompetencia) & _
                                " and fichafinanceira.sqHabilitacao > 0 " & _
                                " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                                " and fichafinanceira.cdverba in (SELECT cdVerbaDescontoPrev from ParanaPrevVerbas where cdTipoFundo = """ & glfCdTipoFundo & """)", _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                                glbPlataforma, _
                                snpFichaFinanceira) Then Exit Sub

      If Not snpFichaFinanceira.EOF Then

        snpFichaFinanceira.Close()

      Else

        glfCdTipoFundo = "FP"

        If Not supCreateRecordset("select top 1 VlMensal from fichafinanceira " & _
                                  " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(parIndiceContrato).cdMatricula & _
                                  " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(parIndiceContrato).sqContrato & _
                                  " and MONTH(fichafinanceira.dtcompetencia) = " & Month(pardtCompetencia) & _
                                  " and YEAR(fichafinanceira.dtcompetencia) = " & Year(pardtCompetencia) & _
                                  " and fichafinanceira.sqHabilitacao > 0 " & _
                                  " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                                  " and fichafinanceira.cdverba in (SELECT cdVerbaDescontoPrev from ParanaPrevVerbas where cdTipoFundo = """ & glfCdTipoFundo & """)", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                              glbPlataforma, _
                              snpFichaFinanceira) Then Exit Sub

        If Not snpFichaFinanceira.EOF Then

          snpFichaFinanceira.Close()

        End If

      End If

    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Try
  End Sub


  ''' <summary>
  ''' Returns True only when no messages were collected. It first checks the parameters: organ code,
  ''' insurance verba, and both verbas of each fund looked up through Procuraverba, where a blank
  ''' result counts as missing. At least one fund must have both verbas set. Only when these checks
  ''' pass does it scan every contract and month in the range for months that have values in the
  ''' discount verbas of both funds.
  ''' </summary>
  Private Function funValidaTipoFundo() As Boolean

    Dim snpFichaFinanceira As VBLibrary.DAORecordset

    Dim byLoop As Short
    Dim coteUltimoContrato As Short
    Dim qtContratos As Short
    Dim dtCompetencia As Date
    Dim InTipoFundoComDados As Boolean

    funValidaTipoFundo = False

    ' Restarts the message list with only the unused slot 0. Each new message grows the array by
    ' one and is placed at the new upper bound.
    ReDim glfMtzCriticas(0)

    'Parametrização de Órgão

    coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1)

    If glfParametrizacao.cdOrgao = 0 Then

      coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

      ReDim Preserve glfMtzCriticas(coteUltimoContrato)

      glfMtzCriticas(coteUltimoContrato) = "Tipo de Órgão não foi informado na parametrização."

    End If

    'Parametrização de verbas dos fundos financeiro e previdência

    If glfParametrizacao.cdVerbaSeguroObrigatorio = 0 Or Trim(Procuraverba(glfParametrizacao.cdVerbaSeguroObrigatorio, "D")) = "" Then

      coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

      ReDim Preserve glfMtzCriticas(coteUltimoContrato)

      glfMtzCriticas(coteUltimoContrato) = "Verba do Seguro Obrigatório não cadastrada."
    End If

    InTipoFundoComDados = False

    ' A fund whose two verbas are both 0 is skipped rather than reported. Only a fund with both
    ' codes set is checked against Procuraverba and counts toward InTipoFundoComDados.
    For byLoop = FUNDO_FINANCEIRO To FUNDO_PREVIDENCIA

      If glfParametrizacao.cdTipoFundo(byLoop).cdVerbaBaseCalculo <> 0 And _
         glfParametrizacao.cdTipoFundo(byLoop).cdVerbaDescPrev <> 0 Then

        InTipoFundoComDados = True

        If Trim(Procuraverba(glfParametrizacao.cdTipoFundo(byLoop).cdVerbaBaseCalculo, "D")) = "" Then

          coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

          ReDim Preserve glfMtzCriticas(coteUltimoContrato)

          If byLoop = FUNDO_FINANCEIRO Then

            glfMtzCriticas(coteUltimoContrato) = "Verba de base de cálculo FUNDO FINANCEIRO não cadastrada."

          Else

            glfMtzCriticas(coteUltimoContrato) = "Verba de base de cálculo FUNDO PREVIDÊNCIA não cadastrada."

          End If

        End If

        If Trim(Procuraverba(glfParametrizacao.cdTipoFundo(byLoop).cdVerbaDescPrev, "D")) = "" Then

          coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

          ReDim Preserve glfMtzCriticas(coteUltimoContrato)

          If byLoop = FUNDO_FINANCEIRO Then

            glfMtzCriticas(coteUltimoContrato) = "Verba de desconto FUNDO FINANCEIRO não cadastrada."

          Else

            glfMtzCriticas(coteUltimoContrato) = "Verba de desconto FUNDO PREVIDÊNCIA não cadastrada."

          End If

        End If

      End If

    Next

    If Not InTipoFundoComDados Then

      coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

      ReDim Preserve glfMtzCriticas(coteUltimoContrato)

      glfMtzCriticas(coteUltimoContrato) = "Não foram encontradas verbas parametrizadas para Base de Cálculo " & _
                                           "e Desconto para ao menos um Tipo de Fundo."

    End If

    ' The scan below is skipped when the parameters already have problems, because its queries
    ' depend on those verbas.
    If VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) > 0 Then

      'Já achou críticas, sai com false...

      Exit Function

    End If

    ' Unlike the generation loop, this scan checks every month in the range, even months outside a
    ' contract's admission and termination period.
    qtContratos = VBLibrary.VB6ArrayMethods.UBound6(glfMtzContratosFuncionario, 1)

    For byLoop = 1 To qtContratos

      dtCompetencia = VBLibrary.VB6Methods.CDate6("01/" & mskdtDe.FormattedText)

      Do

        'Verifica se tem itens parametrizados em ambos os fundos

        If Not supCreateRecordset("select top 1 VlMensal from fichafinanceira " & _
                              " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(byLoop).cdMatricula & _
                              " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(byLoop).sqContrato & _
                              " and MONTH(fichafinanceira.dtcompetencia) = " & Month(dtCompetencia) & _
                              " and YEAR(fichafinanceira.dtcompetencia) = " & Year(dtCompetencia) & _
                              " and fichafinanceira.sqHabilitacao > 0 " & _
                              " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                              " and fichafinanceira.cdverba in (SELECT TOP 1 cdVerbaDescontoPrev from ParanaPrevVerbas WHERE cdtipoFundo = 'FF') " & _
                              "UNION ALL " & _
                              "select top 1 VlMensal from fichafinanceira " & _
                              " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(byLoop).cdMatricula & _
                              " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(byLoop).sqContrato & _
                              " and MONTH(fichafinanceira.dtcompetencia) = " & Month(dtCompetencia) & _
                              " and YEAR(fichafinanceira.dtcompetencia) = " & Year(dtCompetencia) & _
                              " and fichafinanceira.sqHabilitacao > 0 " & _
                              " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                              " and fichafinanceira.cdverba in (SELECT TOP 1 cdVerbaDescontoPrev from ParanaPrevVerbas WHERE cdtipoFundo = 'FP') ", _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                                        glbPlataforma, _
                                        snpFichaFinanceira) Then Exit Function

        If Not snpFichaFinanceira.EOF Then

          If snpFichaFinanceira.RecordCount > 1 Then

            snpFichaFinanceira.Close()

            coteUltimoContrato = VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) + 1

            ReDim Preserve glfMtzCriticas(coteUltimoContrato)

            glfMtzCriticas(coteUltimoContrato) = "Matricula: " & _
                                                 glfMtzContratosFuncionario(byLoop).cdMatricula & _
                                                 " Seq.:" & _
                                                 glfMtzContratosFuncionario(byLoop).sqContrato

            glfMtzCriticas(coteUltimoContrato) = glfMtzCriticas(coteUltimoContrato) & _
                                                 " Competência: " & _
                                                 VBLibrary.VB6Methods.Format6(dtCompetencia, "mm/yyyy", 0, 0)

            glfMtzCriticas(coteUltimoContrato) = glfMtzCriticas(coteUltimoContrato) & _
                                                 " possui valores em verbas parametrizadas, em ambos os tipos " & _
                                                 "de fundos."

          Else

            snpFichaFinanceira.Close()

          End If

        Else

          snpFichaFinanceira.Close()

        End If

        dtCompetencia = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dtCompetencia)

      Loop While dtCompetencia <= VBLibrary.VB6Methods.CDate6("01/" & MskDtAte.FormattedText)

    Next

    ' Contract and month conflicts found by the scan also turn the result to False.
    If VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1) <= 0 Then

      funValidaTipoFundo = True

    End If

  End Function


  ''' <summary>
  ''' Loads the three amounts for one contract and month, summing VlMensal over the same calculation
  ''' types and sqHabilitacao &gt; 0. The base uses the first base verba of the current
  ''' glfCdTipoFundo, the discount uses the first discount verba of that fund, and the insurance
  ''' uses the parameterized insurance verba. Each amount is reset to 0 first, so a null SUM or an
  ''' early exit leaves 0 rather than the previous month's value.
  ''' </summary>
  Private Sub subCarregaValoresCompetencia(ByVal pardtCompetencia As Date, ByVal parIndice As Byte)
    Try

      Dim snpFichaFinanceira As VBLibrary.DAORecordset

      'Carrega base de cálculo do tipo de fundo
      glfVlBaseCalculo = 0
      glfVlDescPrev = 0
      glfVlSeguroObrig = 0

      If Not supCreateRecordset("select SUM(VlMensal) as VlMensal from fichafinanceira " & _
                                " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(parIndice).cdMatricula & _
                                " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(parIndice).sqContrato & _
                                " and MONTH(fichafinanceira.dtcompetencia) = " & Month(pardtCompetencia) & _
                                " and YEAR(fichafinanceira.dtcompetencia) = " & Year(pardtCompetencia) & _
                                " and fichafinanceira.sqHabilitacao > 0 " & _
                                " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                                " and fichafinanceira.cdverba IN (SELECT TOP 1 CdVerbaBaseCalculo from ParanaPrevVerbas WHERE cdTipoFundo = """ & glfCdTipoFundo & """)", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                              glbPlataforma, _
                              snpFichaFinanceira) Then Exit Sub

      If Not IsNull(snpFichaFinanceira("vlMensal").Value) Then

        glfVlBaseCalculo = snpFichaFinanceira("vlMensal").Value

      End If

      snpFichaFinanceira.Close()

      'Carrega Desconto de Competencia

      If Not supCreateRecordset("select SUM(VlMensal) as VlMensal from fichafinanceira " & _
                                " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(parIndice).cdMatricula & _
                                " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(parIndice).sqContrato & _
                                " and MONTH(dtcompetencia) = " & Month(pardtCompetencia) & _
                                " and YEAR(dtcompetencia) = " & Year(pardtCompetencia) & _
                                " and sqHabilitacao > 0 " & _
                                " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                                " and fichafinanceira.cdverba IN (SELECT TOP 1 cdVerbaDescontoPrev from ParanaPrevVerbas WHERE cdTipoFundo = """ & glfCdTipoFundo & """)", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                              glbPlataforma, _
                              snpFichaFinanceira) Then Exit Sub

      If Not IsNull(snpFichaFinanceira("vlMensal").Value) Then

        glfVlDescPrev = snpFichaFinanceira("vlMensal").Value

      End If

      snpFichaFinanceira.Close()

      'Carrega seguro obrigatorio

      If Not supCreateRecordset("select SUM(VlMensal) as VlMensal from fichafinanceira " & _
                                " Where fichafinanceira.cdMatricula = " & glfMtzContratosFuncionario(parIndice).cdMatricula & _
                                " and fichafinanceira.sqcontrato = " & glfMtzContratosFuncionario(parIndice).sqContrato & _
                                " and MONTH(dtcompetencia) = " & Month(pardtCompetencia) & _
                                " and YEAR(dtcompetencia) = " & Year(pardtCompetencia) & _
                                " and sqHabilitacao > 0 " & _
                                " and fichafinanceira.tpcalculo in " & TIPOCALCULO_FOLHA & _
                                " and fichafinanceira.cdverba = " & glfParametrizacao.cdVerbaSeguroObrigatorio, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.Combo_Tipo_Recordset_2_snpDinamico, _
                              glbPlataforma, _
                              snpFichaFinanceira) Then Exit Sub

      If Not IsNull(snpFichaFinanceira("vlMensal").Value) Then

        glfVlSeguroObrig = snpFichaFinanceira("vlMensal").Value

      End If

      snpFichaFinanceira.Close()


    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Try
  End Sub


  ''' <summary>
  ''' Copies the chosen drive into the folder box. If reading the drive raises an error, the error
  ''' is trapped, a message is shown, and the drive list is put back to a fixed default entry.
  ''' </summary>
  Private Sub Drive1_Change() Handles Drive1.Change

    On Error Resume Next
    txtNMArquivo.Text = Drive1.Drive

    If Err.Number <> 0 Then
      supSMsgBox("Drive de destino inválido.", vbOKOnly + vbExclamation)
      Drive1.Drive = "c: [OSDisk]"
    End If

  End Sub

  ''' <summary>
  ''' Runs supLimpaForm once, on the first paint after Form_Load sets glfInPrimeiraVez.
  ''' </summary>
  Private Sub Form_Paint()
    Try
      If glfInPrimeiraVez Then
        glfInPrimeiraVez = False
        supLimpaForm(Me)
      End If
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Checks the "Até" month when leaving the field. The last four characters of the MM/YYYY text
  ''' are the year, and anything below 1900 is rejected. The field is also rejected if the "De"
  ''' month is later, with both fields compared as the first day of their months. On rejection,
  ''' focus returns to the field.
  ''' </summary>
  Private Sub MskDtAte_Leave() Handles MskDtAte.Leave

    If supValidaCampo(MskDtAte) Then

      If supCampoPreenchido(MskDtAte) Then

        Try

          If CShort(Strings.Right(MskDtAte.FormattedText, 4)) < 1900 Then
            supSMsgBox("Ano inválido!", vbOKOnly + vbExclamation)
            supVoltaCampo(Me.MskDtAte)
            Exit Try
          End If

          If VBLibrary.VB6Methods.CDate6("01/" & mskdtDe.FormattedText) > VBLibrary.VB6Methods.CDate6("01/" & MskDtAte.FormattedText) Then
            supSMsgBox("Mês de Referência Inicial (De) é maior que Mês de Referência Final (Até).", vbExclamation + vbOKOnly)
            supVoltaCampo(Me.MskDtAte)
          End If

        Catch excecao As Exception
          supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try
      End If
    End If
  End Sub

  ''' <summary>
  ''' After a valid "De" month, the "Até" field is overwritten with the reference month glbDtRef as
  ''' MM/YYYY, so the user must change "Até" after "De" for another end month to stick.
  ''' </summary>
  Private Sub mskdtDe_Leave() Handles mskdtDe.Leave
    Try
      If Not supValidaCampo(mskdtDe) Then Exit Sub
      If Not supCampoPreenchido(mskdtDe) Then Exit Sub
      If CShort(Strings.Right(mskdtDe.FormattedText, 4)) < 1900 Then
        supSMsgBox("Ano inválido!", vbOKOnly + vbExclamation)
        supVoltaCampo(mskdtDe)
        Exit Sub
      End If
      MskDtAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Copies the contract chosen in the lookup from the shared glb values into this form's fields.
  ''' </summary>
  Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
    Try
      Objeto_cmdBotaoConsultaContrato(Me)
      glfCdMatricula = glbCdMatricula
      glfsqContrato = glbSqContrato
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
    Try
      Objeto_mskSqContrato_Enter(Me)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub mskSqContrato_Leave() Handles mskSqContrato.Leave
    Try
      If Not supValidaCampo(mskSqContrato) Then Exit Sub
      If Not Objeto_msksqContrato_Leave(Me, "frmParanaPrevGera") Then Exit Sub
      ' glbCdMatricula is used as text elsewhere (it is reset to "0"), so it is converted here to
      ' a number.
      glfCdMatricula = CInt(CDbl(glbCdMatricula))
      glfsqContrato = glbSqContrato
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The generation loop only sees this flag when it reaches DoEvents, so cancellation happens at
  ''' the next month step.
  ''' </summary>
  Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
    Try
      glfCancela = True
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
    Try
      VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Restores the form to its idle state. It clears the shared employee selection, sets the folder
  ''' back to the INI path and the drive list to its default, re-enables the generate button, hides
  ''' the progress panel and the cancel button, and clears the cancel flag so a new run can start.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try
      LimpaFormNovo(Me)
      glfTotalReg = 0
      glfTxtNomeArq = ""
      Me.txtNMArquivo.Text = funRetornaPasta()
      Me.Drive1.Drive = "c: [OSDisk]"
      glfSelecionou = 0
      glbCdMatricula = "0"
      glbCdPessoa = 0
      glbSqContrato = 0
      glfCdMatricula = 0
      glfsqContrato = 0
      txtNmFuncionario.Enabled = True
      txtNmFuncionario.Clear()
      txtCdMatricula.Enabled = True
      txtCdMatricula.Clear()
      mskSqContrato.Enabled = True
      mskSqContrato.Clear()
      sbbButtonBar.ButtonEnabled("Gera") = True
      pnlAviso.Visible = False
      cmdCancelaProcesso.Visible = False
      glfCancela = 0
      supVoltaCampo(mskdtDe)
      VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Try
  End Sub

  ''' <summary>
  ''' Prints glfMtzCriticas from index 1 under a header with the company, the reference month and
  ''' the selected employee. The unused slot 0 is skipped.
  ''' </summary>
  Private Sub subImprimeCriticas()

    Try

      Dim byGeraReg As Short

      supParametrosConfiguracaoRelatorio("C", 0, "CriPRPrev.rel", -1, -1, 1)

      If Not supInicializaRelatorio(179, _
                                    "<@" & glbNomeEmpresa & "@>" & _
                                    "<@Críticas na geração ParanaPrev@>" & _
                                    "<@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                    "<@Matrícula: " & txtCdMatricula.Text & "/" & mskSqContrato.Text & _
                                                     " - " & txtNmFuncionario.Text & "@>", _
                                    Nothing) Then Exit Sub

      supImprimeLinha("", "")

      For byGeraReg = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMtzCriticas, 1)

        supImprimeLinha(glfMtzCriticas(byGeraReg), "")

      Next

      supFinalizaRelatorio(Nothing)

    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the PATH key of the DATABASE section from GPCETIL.INI in the application folder, adding
  ''' a backslash only when App.Path lacks one. GetPrivateProfileString returns the number of
  ''' characters copied into the space-filled 128-character buffer, so Left keeps just that text.
  ''' For example, a value "D:\Dados" returns 8, and the result is "D:\Dados" without padding. A
  ''' missing key returns 0 and therefore an empty string.
  ''' </summary>
  Public Function funRetornaPasta() As String
    Try
      Dim strRetorno As String
      Dim intRetorno As Short
      strRetorno = ""
      strRetorno = Space(128)

      intRetorno = GetPrivateProfileString("DATABASE", "PATH", "", strRetorno, 128, VBLibrary.VB6Methods.App6.Path & _
      If(Strings.Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI")

      funRetornaPasta = Strings.Left(strRetorno, intRetorno)

    Catch excecao As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Try
  End Function

  ''' <summary>
  ''' Arms the one-time clear that Form_Paint performs.
  ''' </summary>
  Private Sub Form_Load()
    Try
      ajustaPropriedadesPadrao(Me)
      glfInPrimeiraVez = True
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)
    VBLibrary.VB6Methods.DoEvents6()
    On Error Resume Next
  End Sub

  ''' <summary>
  ''' Turns text into plain uppercase ASCII for the file name. Accented vowels, ç, ñ, º and ª become
  ''' their base capital letters. A period and any character outside codes 32 to 126 become a space.
  ''' For example, "José Jr." becomes "JOSE JR ". Each input character yields exactly one output
  ''' character, so the length does not change.
  ''' </summary>
  Private Function funTiraAcentuacao(ByVal pLinha) As Object
    'Objetivo: Faz o teste de substituição de caracteres especiais para convecionais.

    Dim bCont As Short
    Dim CartereAnalizado As String
    Dim CartereAcumulado As String

    CartereAnalizado = ""
    CartereAcumulado = ""

    On Error Resume Next

    For bCont = 1 To VBLibrary.VB6Methods.Len6(pLinha)

      CartereAnalizado = Mid(pLinha, bCont, 1)

      'Troca Caracteres com Acentuação por Normais

      Select Case CartereAnalizado
        Case "á", "à", "â", "ä", "ã"
          CartereAnalizado = "A"
        Case "Á", "À", "Â", "Ä", "Ã"
          CartereAnalizado = "A"

        Case "é", "è", "ê", "ë"
          CartereAnalizado = "E"
        Case "É", "È", "Ê", "Ë"
          CartereAnalizado = "E"

        Case "í", "ì", "î", "ï"
          CartereAnalizado = "I"
        Case "Í", "Ì", "Î", "Ï"
          CartereAnalizado = "I"

        Case "ó", "ò", "ô", "ö", "õ"
          CartereAnalizado = "O"
        Case "Ó", "Ò", "Ô", "Ö", "Õ"
          CartereAnalizado = "O"

        Case "ú", "ù", "û", "ü"
          CartereAnalizado = "U"
        Case "Ú", "Ù", "Û", "Ü"
          CartereAnalizado = "U"

        Case "ý", "ÿ"
          CartereAnalizado = "Y"
        Case "Ý"
          CartereAnalizado = "Y"

        Case "ç"
          CartereAnalizado = "C"
        Case "Ç"
          CartereAnalizado = "C"

        Case "ñ"
          CartereAnalizado = "N"
        Case "Ñ"
          CartereAnalizado = "N"

        Case "º"
          CartereAnalizado = "O"
        Case "ª"
          CartereAnalizado = "A"

        Case "."
          CartereAnalizado = " "
        Case Else

          ' Printable ASCII characters are kept as they are, and the final UCase capitalizes the
          ' ones left in lowercase.
          If Asc(CartereAnalizado) > 31 And _
              Asc(CartereAnalizado) < 127 Then

          Else

            CartereAnalizado = " "

          End If
      End Select

      'Carrega o Lixo Acumulado

      CartereAcumulado = CartereAcumulado & CartereAnalizado

    Next

    On Error GoTo 0

    funTiraAcentuacao = UCase(CartereAcumulado)

    Exit Function

  End Function
  ''' <summary>
  ''' Starts generation only when the months, employee, registration and contract fields are all
  ''' filled. It disables the generate button and shows the progress panel and the cancel button
  ''' during the run. On success it re-enables the button and clears the form. On failure it hides
  ''' the panel and deletes the output file.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    If Not supCampoPreenchido(mskdtDe) Then Exit Sub
    If Not supCampoPreenchido(MskDtAte) Then Exit Sub
    If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
    If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
    If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

    ' Disabling the button prevents a second run from starting while DoEvents inside the loop
    ' processes clicks.
    sbbButtonBar.ButtonEnabled("Gera") = False

    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    pnlAviso.Caption = "Aguarde... Gerando Arquivo para o Funcionário."

    pnlAviso.Visible = True
    cmdCancelaProcesso.Visible = True
    glfCancela = 0
    glfSelecionou = 0

    ' Repaints now so the progress panel appears before the long loop begins.
    Refresh()

    If funGeraArquivoFuncionario() Then

      pnlAviso.Visible = False
      cmdCancelaProcesso.Visible = False
      glfCancela = 0

      supSMsgBox("Processo concluído.", vbOKOnly + vbInformation)

      glfCancela = 0

      sbbButtonBar.ButtonEnabled("Gera") = True

      supLimpaForm(Me)

      VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    Else

      pnlAviso.Visible = False
      cmdCancelaProcesso.Visible = False

      ' The file may not exist, for example when validation failed before it was opened, so errors
      ' from Kill are ignored.
      On Error Resume Next

      Kill(glfNmArquivo)

      glfSelecionou = 0
      glfCancela = 0

    End If
  End Sub


  Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
    Try
      Objeto_cmdBotaoConsultaMatricula(Me, 0, "frmParanaPrevGera")
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
    Try
      Objeto_txtCdMatricula_Enter(Me)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
    Try
      Objeto_txtCdMatricula_KeyDown(Me, KeyCode)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
    Try
      ' Accepts only backspace and the digits 0 to 9. Any other key is cancelled by setting
      ' KeyAscii to 0.
      If KeyAscii = vbKeyBack Then Exit Sub

      If KeyAscii < vbKey0 Or KeyAscii > vbKey9 Then KeyAscii = 0
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
    Try
      If Not supValidaCampo(txtCdMatricula) Then Exit Sub
      Objeto_Consistir_Campo_TxtCdMatricula(Me)
      ' Val turns the shared registration text into a number. Non-numeric or empty text gives 0.
      glfCdMatricula = Val(glbCdMatricula)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter
    Try
      glfNmArquivo = glfNmDiretorio
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
    Try
      Objeto_cmdBotaoConsultaPessoa(Me, False, True, "frmParanaPrevGera")
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
    Try
      Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
    Try
      If Not supValidaCampo(txtNmFuncionario) Then Exit Sub
      Objeto_TxtNmFuncionario(Me, 0, "frmParanaPrevGera")
      ' Keeps this form's copy of the person chosen in the lookup. Loading and the queries,
      ' however, read glbCdPessoa directly.
      glfcdPessoa = glbCdPessoa
    Catch excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_001})
    MyBase.ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Win32 call that returns nonzero when mouse or keyboard messages are waiting in the thread's
  ''' queue.
  ''' </summary>
  Private Declare Function GetInputState Lib "user32" () As Integer
End Class
