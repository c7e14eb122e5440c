' Saves a representative from the form in two phases. First it runs a chain of checks on the form
' fields, and each failing check shows a message, usually switches tabPrincipal to the tab holding
' the field, and leaves. Then it opens a transaction and writes the Representante row and its
' EnderecoRepresentante row, choosing UPDATE or INSERT by whether rows already exist. It then
' replaces the ContatosRepresentante rows from locContato and the FornecedorRepresentante rows
' from glfFornecedorRep by deleting and re-inserting them. All SQL is built as text from control
' values and run through supCreateRecordset, and the commit happens only after every statement has
' succeeded.
Imports SULibrary

Partial Public Class clrCadastroRepresentante
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Errors raised during validation go to GravaErr, which only shows a translated message; once
  ''' the transaction begins, errors are routed to GravaTrata instead.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    ' Set to -1 only when the code was generated automatically; GravaExit checks it to show the
    ' assigned number, and it otherwise keeps its default 0.
    Dim lngTamComplemento As Short

    ' Used only for the duplicate CNPJ query.
    Dim rdoRepresentante As VBLibrary.DAORecordset
    Dim strSQL As String

    ' A conversion error in the checks below, such as CInt on a non-numeric country code, lands
    ' here at GravaErr and leaves the sub.
    On Error GoTo GravaErr

    'Verifica preenchimento dos campos obrigatórios
    If Not supCampoPreenchido(txtnmRepresentante) Then Exit Sub
    ' Country, UF and municipality are mandatory here and are later resolved against their lookups
    ' as well.
    If Not supCampoPreenchido(mskcdPais) Then Exit Sub
    If Not supCampoPreenchido(mskcdUF) Then Exit Sub
    If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

    'Verificações dos campos tab=tabPrincipal
    If Not FunVerificaCamposTrgFornecedorRepresentante() Then Exit Sub

    ' Throughout this method ListIndex 0 is treated as the CPF case and ListIndex 1 as the CNPJ
    ' case. Under RS the CPF alone is required; elsewhere either the CPF or the identity number is
    ' enough.
    If cboinPessoaFisicaJuridica.ListIndex = 0 Then
      If glbPrefeitura.sgUF = "RS" Then
        If Not supCampoPreenchidoTab(mskNrCPF, tabPrincipal, 0) Then Exit Sub
      Else
        ' Example: an empty CPF with Identidade filled passes, while both empty stops the save on
        ' tab 0.
        If String.IsNullOrEmpty(msknrIdentidade.Text) And String.IsNullOrEmpty(mskNrCPF.Text) Then
          tabPrincipal.Tab = 0
          supSMsgBox("O campo CPF ou Identidade deve ser preenchido.", vbExclamation)
          supVoltaCampo(mskNrCPF)
          Exit Sub
        End If
      End If

      ' The repeated-CPF check runs only for ListIndex 0.
      If Not funValidaCampoCPFRepetido() Then Exit Sub
    Else
      ' For other entries the ItemData value decides, not the index. Both foreign types require
      ' the foreign document, and every other type requires the CNPJ. Each field is enabled before
      ' focus is sent back to it.
      If cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = enuPessoaFisicaJuridica.Estrangeiro_Fisica Or cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = enuPessoaFisicaJuridica.Estrangeiro_Juridica Then
        If String.IsNullOrEmpty(msknrDocumentoEstrangeiro.Text) Then
          tabPrincipal.Tab = 0
          supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
          msknrDocumentoEstrangeiro.Enabled = True
          supVoltaCampo(msknrDocumentoEstrangeiro)
          Exit Sub
        End If
      Else
        If String.IsNullOrEmpty(mskNrCNPJ.Text) Then
          tabPrincipal.Tab = 0
          supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
          mskNrCNPJ.Enabled = True
          supVoltaCampo(mskNrCNPJ)
          Exit Sub
        End If
      End If
    End If

    ' With no selection, F4 is sent after returning to the combo so that its drop-down list opens.
    If cboinPessoaFisicaJuridica.ListIndex = -1 Then
      tabPrincipal.Tab = 0
      supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
      supVoltaCampo(cboinPessoaFisicaJuridica)
      SendKeys("{F4}", False)
      Exit Sub
    End If

    ' Under RS a filled number must be numeric and at most 5 characters after trimming; for
    ' example "12A" or "123456" fails, and the field is cleared before focus returns to it.
    If glbPrefeitura.UF = enuUF.RS And Trim(msknrImovel.Text) <> vbNullString Then
      If Not VBLibrary.VB6Methods.IsNumeric6(msknrImovel.Text) Or VBLibrary.VB6Methods.Len6(Trim(msknrImovel.Text)) > 5 Then
        tabPrincipal.Tab = 1
        supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation)
        msknrImovel.Clear()
        supVoltaCampo(msknrImovel)
        Exit Sub
      End If
    End If
    ' The same RS rule is applied to the number used with the free-text address.
    If glbPrefeitura.UF = enuUF.RS And Trim(msknrImovelExtra.Text) <> vbNullString Then
      If Not VBLibrary.VB6Methods.IsNumeric6(msknrImovelExtra.Text) Or VBLibrary.VB6Methods.Len6(Trim(msknrImovelExtra.Text)) > 5 Then
        tabPrincipal.Tab = 1
        supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation)
        msknrImovelExtra.Clear()
        supVoltaCampo(msknrImovelExtra)
        Exit Sub
      End If
    End If


    'Verificação de C.G.C.
    If cboinPessoaFisicaJuridica.ListIndex = 0 Then
      'Não verifica nada de cpf ou cgc

    ElseIf cboinPessoaFisicaJuridica.ListIndex = 1 Then

      'CNPJ inválido
      If Not supValidaCGC(mskNrCNPJ) Then
        tabPrincipal.Tab = 0
        supSMsgBox("CNPJ Inválido.", vbExclamation)
        supVoltaCampo(mskNrCNPJ)
        Exit Sub
      End If

      'Verifica CNPJ duplicado
      strSQL = "SELECT * FROM Representante " &
               "WHERE nrCNPJCPF = " & mskNrCNPJ.Text &
               " AND cdRepresentante <> " & Val(mskcdRepresentante.Text)

      ' The CNPJ text is concatenated without quotes, so it is compared as a number. The current
      ' code is excluded so an existing representative does not match itself, and Val of an empty
      ' code gives 0.
      If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuOptimistic, glbPlataforma, rdoRepresentante) Then
        Exit Sub
      Else
        ' Any returned row means another representative already holds this CNPJ.
        If Not rdoRepresentante.EOF Then
          tabPrincipal.Tab = 0
          supSMsgBox("Existe outro Representante cadastrado com este CNPJ.", vbExclamation)
          supVoltaCampo(mskNrCNPJ)
          rdoRepresentante.Close()
          Exit Sub
        End If
      End If
    End If

    ' Valida País/UF/Município
    If mskcdPais.Text <> "" Then
      ' The lookups cascade. The UF is checked only after the country resolves, and the
      ' municipality only after the UF resolves; an empty name from a lookup means the code is
      ' invalid.
      If funProcuranmPais(CInt(mskcdPais.Text)) = "" Then
        tabPrincipal.Tab = 1
        supSMsgBox("País inválido.", vbExclamation)
        supVoltaCampo(mskcdPais)
        Exit Sub
      Else
        If mskcdUF.Text <> "" Then
          If funProcurasgUF(CInt(mskcdPais.Text), CInt(mskcdUF.Text), False) = "" Then
            tabPrincipal.Tab = 1
            supSMsgBox("Unidade da Federação inválida.", vbExclamation)
            supVoltaCampo(mskcdUF)
            Exit Sub
          Else
            If mskcdMunicipio.Text <> "" Then
              If funProcuraNmMunicipio(CShort(mskcdPais.Text), CShort(mskcdUF.Text), CInt(mskcdMunicipio.Text)) = "" Then
                tabPrincipal.Tab = 1
                supSMsgBox("Município inválido.", vbExclamation)
                supVoltaCampo(mskcdMunicipio)
                Exit Sub
              End If
            End If
          End If
        End If
      End If
    End If

    ' Segmento é obrigatório caso exista logradouro selecionado (SIAM-599)
    If String.IsNullOrEmpty(mskcdLogradouro.Text) And msknrSegmento.Text <> "" And panLogradouro.Enabled Then
      ' Reached when a segment is typed but the logradouro code is empty while panLogradouro is
      ' enabled.
      tabPrincipal.Tab = 1
      supSMsgBox("Segmento não informado.", vbExclamation)
      supVoltaCampo(msknrSegmento)
      Exit Sub
    End If
    ' Reached when a logradouro code above zero has no segment, which is the reverse of the
    ' previous case.
    If Val(mskcdLogradouro.Text) > 0 And String.IsNullOrEmpty(msknrSegmento.Text) And panLogradouro.Enabled Then
      tabPrincipal.Tab = 1
      supSMsgBox("Segmento não informado.", vbExclamation)
      supVoltaCampo(msknrSegmento)
      Exit Sub
    End If
    ' Se for RS não tem campo de CEP e Bairro, então passa a ficar obrigatório a inclusão do logradouro (Extra e complemento)
    If glbPrefeitura.UF = enuUF.RS Then
      ' Under RS either a logradouro code or a free-text street is required. When the complement
      ' is empty, the number field of the active address mode must be filled: msknrImovel with a
      ' coded street, msknrImovelExtra otherwise.
      If String.IsNullOrEmpty(mskcdLogradouro.Text) And Trim(mskdsLogradouroExtra.Text) = "" Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampoComSSTab(tabPrincipal, mskcdLogradouro, 1)
        Exit Sub
      Else
        If Trim(txtdsComplementoLogradouro.Text) = "" Then
          If Trim(mskcdLogradouro.Text) <> "" Then
            If Trim(msknrImovel.Text) = "" Then
              supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", MsgBoxStyle.Exclamation)
              supVoltaCampoComSSTab(tabPrincipal, msknrImovel, 1)
              Exit Sub
            End If
          Else
            If Trim(msknrImovelExtra.Text) = "" Then
              supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", MsgBoxStyle.Exclamation)
              supVoltaCampoComSSTab(tabPrincipal, msknrImovelExtra, 1)
              Exit Sub
            End If
          End If
        End If
      End If
    End If
    ' Under SP, a True result from funValidaRepresentanteFornecedor stops the save. When the
    ' selected type is not Juridica, any supplier link with tipo "2" also blocks it and sends
    ' focus to tab 3.
    If glbPrefeitura.sgUF = "SP" Then
      If funValidaRepresentanteFornecedor() Then
        Exit Sub
      End If
      If cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) <> enuPessoaFisicaJuridica.Juridica Then
        For locIndice = VBLibrary.VB6ArrayMethods.LBound6(glfFornecedorRep, 1) To VBLibrary.VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
          If glfFornecedorRep(locIndice).tipo = "2" Then
            supSMsgBox("Para a prestação de contas do TCE/SP, o tribunal somente permite o Representante do tipo 'Administrador', como sendo pessoa física.", vbExclamation)
            supVoltaCampoComSSTab(tabPrincipal, trgFornecedorRepresentante, 3)
            Exit Sub
          End If
        Next
      End If
    End If

    ' supVerificaErro decides the outcome here. Result 1 retries the failing statement with
    ' Resume, 2 resets the form and leaves, and any other value leaves.
    On Error GoTo GravaTrata

    ' Every write below runs inside this transaction, and each failing statement calls supRollback
    ' before jumping to a label.
    supBeginTrans()

    'Código Automático
    If Val(mskcdRepresentante.Text) = 0 Then
      ' A code of 0 or an empty code asks funProcuraProximoDisponivel for the next free code. An
      ' empty result means none is left, so the transaction is rolled back and the form is reset.
      mskcdRepresentante.Text = funProcuraProximoDisponivel()
      If String.IsNullOrEmpty(mskcdRepresentante.Text) Then
        supRollback()
        supSMsgBox("Não existem mais códigos automáticos disponíveis !" & vbCr & vbCr & _
                  "Utilize a codificação manual para inserir o registro.", MsgBoxStyle.Exclamation)
        'Limpa dados da tela
        supLimpaForm(Me.Form)
        Exit Sub
      Else
        ' Flags the generated code so the user is told the number at GravaExit.
        lngTamComplemento = -1
      End If
    End If

    ' The hourglass cursor is set once the writes begin.
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    'Cria recordset de Representante
    strSQL = "SELECT cdRepresentante FROM Representante " &
              "WHERE CdRepresentante = " & Val(mskcdRepresentante.Text)

    Dim rdoRep As VBLibrary.DAORecordset
    ' Whether a row with this code exists decides between updating an existing representative and
    ' inserting a new one.
    If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuOptimistic, glbPlataforma, rdoRep) Then Exit Sub

    If Not rdoRep.EOF Then

      'Formação do Sql de update em Representante
      strSQL = "UPDATE Representante SET "
      ' Values inside double-quoted literals pass through supDuplicaAspas, and an empty name is
      ' stored as a single space.
      strSQL = strSQL & "nmRepresentante = """ & supDuplicaAspas(If(String.IsNullOrEmpty(txtnmRepresentante.Text), " ", txtnmRepresentante.Text)) & """"

      ' Index 0 writes the CPF, index 1 the CNPJ, and any other index writes 0. Empty text also
      ' becomes 0; for example, an empty CNPJ gives ", nrCNPJCPF = 0".
      If cboinPessoaFisicaJuridica.ListIndex = 0 Then
        strSQL = strSQL & ", nrCNPJCPF = " & If(String.IsNullOrEmpty(mskNrCPF.Text), 0, mskNrCPF.Text)
      ElseIf cboinPessoaFisicaJuridica.ListIndex = 1 Then
        strSQL = strSQL & ", nrCNPJCPF = " & If(String.IsNullOrEmpty(mskNrCNPJ.Text), 0, mskNrCNPJ.Text)
      Else
        strSQL = strSQL & ", nrCNPJCPF = 0"
      End If

      ' The stored type is the ItemData enumeration value, not the list position.
      strSQL = strSQL & ", inPessoaFisicaJuridica = """ & supDuplicaAspas(cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex)) & """"
      strSQL = strSQL & ", nrIdentidade = """ & supDuplicaAspas(If(String.IsNullOrEmpty(msknrIdentidade.Text), 0, msknrIdentidade.Text)) & """"
      ' QuoteStr receives Nothing when the foreign document field is empty.
      strSQL = strSQL & ", NR_DOCUMENTO_ESTRANGEIRO = " & QuoteStr(If(String.IsNullOrEmpty(msknrDocumentoEstrangeiro.Text), Nothing, msknrDocumentoEstrangeiro.Text))

      If glbPrefeitura.sgUF = "SP" Then
        ' The cargo is written only under SP, and its single quotes are doubled because this
        ' literal is single-quoted.
        strSQL = strSQL & ", DSCARGO = '" & Replace(mskdsCargo.Text, "'", "''") & "'"
      End If

      strSQL = strSQL & " WHERE cdRepresentante = " & mskcdRepresentante.Text

      If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
        supRollback()
        GoTo GravaExit
      End If

      '=================================================================================
      'Formação do Sql de update do ENDERECO
      Dim rdoEndRep As VBLibrary.DAORecordset

      ' An existing representative may or may not already have an address row, and its presence
      ' chooses UPDATE or INSERT below.
      strSQL = "SELECT * FROM EnderecoRepresentante" & " WHERE cdRepresentante = " & Val(mskcdRepresentante.Text)

      If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuOptimistic, glbPlataforma, rdoEndRep) Then Exit Sub

      If Not rdoEndRep.EOF Then
        strSQL = "UPDATE EnderecoRepresentante SET "

        ' A code whose Val is 0 is written as the literal 0; any other code is written as the raw
        ' text.
        strSQL = strSQL & " cdPais = " & If(Val(mskcdPais.Text) = 0, 0, mskcdPais.Text)
        strSQL = strSQL & ", cdUf = " & If(Val(mskcdUF.Text) = 0, 0, mskcdUF.Text)
        strSQL = strSQL & ", cdMunicipio = " & If(Val(mskcdMunicipio.Text) = 0, 0, mskcdMunicipio.Text)
        strSQL = strSQL & ", dsComplementoLogradouro = """ & supDuplicaAspas(If(String.IsNullOrEmpty(txtdsComplementoLogradouro.Text), " ", txtdsComplementoLogradouro.Text)) & """"

        ' There are two address modes. A positive logradouro code means a coded street, so the
        ' free-text street, CEP and bairro are blanked to a space or 0. Otherwise code and segment
        ' are 0, and the Extra fields supply number, street, CEP and bairro.
        If Val(mskcdLogradouro.Text) > 0 Then
          strSQL = strSQL & ", cdLogradouro = " & mskcdLogradouro.Text
          strSQL = strSQL & ", nrSegmento = " & Val(msknrSegmento.Text)
          strSQL = strSQL & ", nrImovel = """ & supDuplicaAspas(If(Trim(msknrImovel.Text) = "", " ", msknrImovel.Text)) & """"
          strSQL = strSQL & ", dsEndereco = "" """
          strSQL = strSQL & ", cdCep = 0 "
          strSQL = strSQL & ", nmBairro = "" """
        Else
          strSQL = strSQL & ", cdLogradouro = " & 0
          strSQL = strSQL & ", nrSegmento = " & 0
          strSQL = strSQL & ", nrImovel = """ & supDuplicaAspas(If(Trim(msknrImovelExtra.Text) = "", " ", msknrImovelExtra.Text)) & """"
          strSQL = strSQL & ", dsEndereco = """ & supDuplicaAspas(If(Trim(mskdsLogradouroExtra.Text) = "", " ", mskdsLogradouroExtra.Text)) & """"
          strSQL = strSQL & ", cdCep = """ & If(Val(mskcdCepExtra.Text) = 0, 0, mskcdCepExtra.Text) & """"
          strSQL = strSQL & ", nmBairro = """ & supDuplicaAspas(If(Trim(mskdsBairroExtra.Text) = "", " ", mskdsBairroExtra.Text)) & """"
        End If


        strSQL = strSQL & " WHERE cdRepresentante = " & mskcdRepresentante.Text

        If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
          supRollback()
          GoTo GravaExit
        End If
      Else
        ' An existing representative without an address row gets one inserted, with the same
        ' column order as the new-representative path.
        strSQL = "INSERT INTO EnderecoRepresentante ("
        strSQL = strSQL & "CdRepresentante, "
        strSQL = strSQL & "cdPais, "
        strSQL = strSQL & "cdUf, "
        strSQL = strSQL & "cdMunicipio, "
        strSQL = strSQL & "cdLogradouro, "
        strSQL = strSQL & "nrSegmento, "
        strSQL = strSQL & "nrImovel, "
        strSQL = strSQL & "dsEndereco, "
        strSQL = strSQL & "cdCEP, "
        strSQL = strSQL & "nmBairro,"
        strSQL = strSQL & "dsComplementoLogradouro) "
        strSQL = strSQL & "VALUES ("
        strSQL = strSQL & mskcdRepresentante.Text
        strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdPais.Text), 0, mskcdPais.Text)
        strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdUF.Text), 0, mskcdUF.Text)
        strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdMunicipio.Text), 0, mskcdMunicipio.Text)

        If Val(mskcdLogradouro.Text) > 0 Then
          strSQL = strSQL & ", " & mskcdLogradouro.Text
          strSQL = strSQL & ", " & Val(msknrSegmento.Text)
          strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(msknrImovel.Text) = "", " ", msknrImovel.Text)) & """"
          strSQL = strSQL & ", "" """
          strSQL = strSQL & ", 0"
          strSQL = strSQL & ", "" """
        Else
          strSQL = strSQL & ", " & 0
          strSQL = strSQL & ", " & 0
          strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(msknrImovelExtra.Text) = "", " ", msknrImovelExtra.Text)) & """"
          strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(mskdsLogradouroExtra.Text) = "", " ", mskdsLogradouroExtra.Text)) & """"
          strSQL = strSQL & ", " & If(Val(mskcdCepExtra.Text) = 0, 0, mskcdCepExtra.Text)
          strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(mskdsBairroExtra.Text) = "", " ", mskdsBairroExtra.Text)) & """"
        End If
        strSQL = strSQL & ", """ & supDuplicaAspas(If(String.IsNullOrEmpty(txtdsComplementoLogradouro.Text), " ", txtdsComplementoLogradouro.Text)) & """"
        strSQL = strSQL & ")"

        If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
          supRollback()
          GoTo GravaExit
        End If

      End If
      ' rdoEndRep is closed after either address branch.
      rdoEndRep.Close()
      '=================================================================================
    Else

      'Formação do Sql de insert em Representante
      strSQL = "INSERT INTO Representante ("
      ' The column list and the VALUES list must stay aligned, and dsCargo is added to both only
      ' under SP.
      strSQL = strSQL & "CdRepresentante, "
      strSQL = strSQL & "nmRepresentante, "
      strSQL = strSQL & "nrCNPJCPF, "
      strSQL = strSQL & "inPessoaFisicaJuridica, "
      strSQL = strSQL & "nrIdentidade,"
      strSQL = strSQL & "NR_DOCUMENTO_ESTRANGEIRO"
      If glbPrefeitura.sgUF = "SP" Then
        strSQL = strSQL & ",dsCargo"
      End If
      strSQL = strSQL & ") VALUES ("
      strSQL = strSQL & mskcdRepresentante.Text
      strSQL = strSQL & ", """ & supDuplicaAspas(If(String.IsNullOrEmpty(txtnmRepresentante.Text), " ", txtnmRepresentante.Text)) & """"

      ' On insert, index 0 writes the CPF and every other index writes the CNPJ, or 0 when it is
      ' empty.
      If cboinPessoaFisicaJuridica.ListIndex = 0 Then
        strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskNrCPF.Text), 0, mskNrCPF.Text)
      Else
        strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskNrCNPJ.Text), 0, mskNrCNPJ.Text)
      End If

      strSQL = strSQL & ", """ & supDuplicaAspas(cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex)) & """"

      ' The identity number is stored only for index 0; other types store 0.
      If cboinPessoaFisicaJuridica.ListIndex = 0 Then
        strSQL = strSQL & ", """ & supDuplicaAspas(If(String.IsNullOrEmpty(msknrIdentidade.Text), 0, msknrIdentidade.Text)) & """"
      Else
        strSQL = strSQL & ", 0"
      End If

      strSQL = strSQL & "," & QuoteStr(If(String.IsNullOrEmpty(msknrDocumentoEstrangeiro.Text), Nothing, msknrDocumentoEstrangeiro.Text))

      If glbPrefeitura.sgUF = "SP" Then
        strSQL = strSQL & ", '" & Replace(mskdsCargo.Text, "'", "''") & "'"
      End If
      strSQL = strSQL & ")"

      If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
        supRollback()
        GoTo GravaExit
      End If

      'Formação do Sql de insert do ENDERECO
      strSQL = "INSERT INTO EnderecoRepresentante ("
      ' The address is inserted with the same mode rules as in the update branch.
      strSQL = strSQL & "CdRepresentante, "
      strSQL = strSQL & "cdPais, "
      strSQL = strSQL & "cdUf, "
      strSQL = strSQL & "cdMunicipio, "
      strSQL = strSQL & "cdLogradouro, "
      strSQL = strSQL & "nrSegmento, "
      strSQL = strSQL & "nrImovel, "
      strSQL = strSQL & "dsEndereco, "
      strSQL = strSQL & "cdCEP, "
      strSQL = strSQL & "nmBairro,"
      strSQL = strSQL & "dsComplementoLogradouro) "
      strSQL = strSQL & "VALUES ("
      strSQL = strSQL & mskcdRepresentante.Text
      strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdPais.Text), 0, mskcdPais.Text)
      strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdUF.Text), 0, mskcdUF.Text)
      strSQL = strSQL & ", " & If(String.IsNullOrEmpty(mskcdMunicipio.Text), 0, mskcdMunicipio.Text)

      If Val(mskcdLogradouro.Text) > 0 Then
        strSQL = strSQL & ", " & mskcdLogradouro.Text
        strSQL = strSQL & ", " & Val(msknrSegmento.Text)
        strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(msknrImovel.Text) = "", " ", msknrImovel.Text)) & """"
        strSQL = strSQL & ", "" """
        strSQL = strSQL & ", 0"
        strSQL = strSQL & ", "" """
      Else
        strSQL = strSQL & ", " & 0
        strSQL = strSQL & ", " & 0
        strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(msknrImovelExtra.Text) = "", " ", msknrImovelExtra.Text)) & """"
        strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(mskdsLogradouroExtra.Text) = "", " ", mskdsLogradouroExtra.Text)) & """"
        ' A blank CEP here becomes 0.
        strSQL = strSQL & ", " & If(Trim(mskcdCepExtra.Text) = "", 0, mskcdCepExtra.Text)
        strSQL = strSQL & ", """ & supDuplicaAspas(If(Trim(mskdsBairroExtra.Text) = "", " ", mskdsBairroExtra.Text)) & """"
      End If
      strSQL = strSQL & ", """ & supDuplicaAspas(If(String.IsNullOrEmpty(txtdsComplementoLogradouro.Text), " ", txtdsComplementoLogradouro.Text)) & """"
      strSQL = strSQL & ")"

      If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
        supRollback()
        GoTo GravaExit
      End If
    End If

    'Delete dos contatos
    strSQL = "DELETE FROM ContatosRepresentante"
    ' Contacts are replaced wholesale: every row for this code is deleted, then the non-empty
    ' entries of locContato are inserted.
    strSQL = strSQL & " WHERE cdRepresentante = " & Val(mskcdRepresentante.Text)
    If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
      supRollback()
      GoTo GravaTrata
    End If


    'Formação do Sql de insert em ContatosRepresentante
    For locIndice = 1 To VBLibrary.VB6ArrayMethods.UBound6(locContato, 1)
      ' The loop starts at index 1. Entries with an empty cdTipoContato are skipped without ending
      ' the loop.
      If locContato(locIndice).cdTipoContato <> "" Then
        strSQL = "INSERT INTO ContatosRepresentante ("
        strSQL = strSQL & "cdRepresentante, "
        strSQL = strSQL & "cdTipoContato, "
        strSQL = strSQL & "nrSequencia, "
        strSQL = strSQL & "DsNumDescContato, "
        strSQL = strSQL & "nmPessoaContato, "
        strSQL = strSQL & "dsObservacao, "
        strSQL = strSQL & "inContatoPrincipal) "

        strSQL = strSQL & "VALUES ("
        strSQL = strSQL & Val(mskcdRepresentante.Text)
        strSQL = strSQL & ", " & If(locContato(locIndice).cdTipoContato = "", 0, locContato(locIndice).cdTipoContato)
        ' funProcuraNrSequencia is called once for each inserted contact to get its sequence.
        strSQL = strSQL & ", " & funProcuraNrSequencia(mskcdRepresentante.Text)
        strSQL = strSQL & ", """ & supDuplicaAspas(If(locContato(locIndice).DsNumDescContato = "", " ", locContato(locIndice).DsNumDescContato)) & """"
        strSQL = strSQL & ", """ & supDuplicaAspas(If(locContato(locIndice).nmPessoaContato = "", " ", locContato(locIndice).nmPessoaContato)) & """"
        strSQL = strSQL & ", """ & supDuplicaAspas(If(locContato(locIndice).dsObservacao = "", " ", locContato(locIndice).dsObservacao)) & """"
        ' Every contact is written with inContatoPrincipal set to "N".
        strSQL = strSQL & ", ""N"""
        strSQL = strSQL & ")"
        If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
          supRollback()
          GoTo GravaTrata
        End If
      End If
    Next

    ' Delete dos fornecedores
    strSQL = "DELETE FROM FornecedorRepresentante WHERE"
    ' Supplier links are replaced the same way: delete all for this code, then insert from
    ' glfFornecedorRep.
    strSQL = strSQL & " cdRepresentante = " & Val(mskcdRepresentante.Text)

    If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
      supRollback()
      GoTo GravaExit
    End If

    ' Formação do Sql de insert em FornecedorRepresentante
    For locIndice = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
      ' Unlike the contacts, the first entry with an empty cdFornecedor ends the loop, so entries
      ' after it are not written.
      If glfFornecedorRep(locIndice).cdFornecedor = "" Then
        Exit For
      Else
        strSQL = "INSERT INTO FornecedorRepresentante ("
        strSQL = strSQL & "cdFornecedor,"
        strSQL = strSQL & "cdRepresentante,"
        strSQL = strSQL & "nrSequencia,"
        strSQL = strSQL & "inTipoRepresentante,"
        strSQL = strSQL & "dtInicio,"
        strSQL = strSQL & "dtTermino"
        strSQL = strSQL & " ) VALUES ( "
        strSQL = strSQL & glfFornecedorRep(locIndice).cdFornecedor
        strSQL = strSQL & ", " & mskcdRepresentante.Text
        ' funProcuraNrSequenciaRep supplies a sequence for each supplier code.
        strSQL = strSQL & ", " & funProcuraNrSequenciaRep(glfFornecedorRep(locIndice).cdFornecedor)
        strSQL = strSQL & ", " & glfFornecedorRep(locIndice).tipo
        ' Dates are formatted as yyyy/mm/dd inside single quotes, and an empty end date is written
        ' as Null.
        strSQL = strSQL & ", " & "'" & VBLibrary.VB6Methods.Format6(glfFornecedorRep(locIndice).dtInicio, "yyyy/mm/dd", 0, 0) & "'"
        strSQL = strSQL & ", " & If(glfFornecedorRep(locIndice).dTermino = "", "Null", "'" & VBLibrary.VB6Methods.Format6(glfFornecedorRep(locIndice).dTermino, "yyyy/mm/dd", 0, 0) & "'")
        strSQL = strSQL & ")"
        If Not supCreateRecordset(strSQL, enuDynaset, glbDatabase, glbDataBaseODBC, enuDirectSQL, glbPlataforma) Then
          supRollback()
          GoTo GravaExit
        End If
      End If
    Next
    ' The log is written after the commit. Its text starts with ALT when the Exclui button is
    ' enabled and with INC otherwise, followed by the code and name.
    supCommitTrans()

    'Grava Log de Atualização
    If Not supLogAtualizacao(sbbButtonBar.Menu _
                           , If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " " & "Representante" _
                           & "-" & "CdRepresentante:" & mskcdRepresentante.Text _
                           & " " & "nmRepresentante: " & clsSQL.StringToSQL(txtnmRepresentante.Text, False)) Then

      supRollback()
      GoTo GravaErr

    End If
' GravaExit is reached both on success and after a rolled-back failure, so the form is reset in
' both cases and the assigned number is shown whenever lngTamComplemento is -1.
GravaExit:

    If lngTamComplemento = -1 Then
      'Exibe uma mensagem de aviso ao usuário.
      supSMsgBox("Representante cadastrado sob número " & Trim(mskcdRepresentante.Text) & ".", vbInformation)
    End If

    'Limpa dados da tela
    supLimpaForm(Me.Form)

    Exit Sub

GravaTrata:
    Select Case supVerificaErro(Err)
      Case 1
        ' Resume re-executes the statement that raised the error.
        Resume
      Case 2
        supLimpaForm(Me.Form)
        Exit Sub
      Case Else
        Exit Sub
    End Select

GravaErr:
    ' GravaErr is the last step of the sub. It is reached from validation errors and from a failed
    ' log write, and it shows the translated error.
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

  End Sub
End Class
