' Turns the filter's entries in glfRegistrosFiltro, each tied to a clsFiltroCampo descriptor, into
' display containers and comma-joined value strings, and uses those strings to look up agencies,
' bank accounts and management units. Each lookup runs in one of two modes. With parConsulta it
' fills the shared glb* globals and opens a selection grid; otherwise it checks the code passed
' ByRef and writes back code and description. funRetornaValorInformado is the common source of
' filter values, and funMontaListaSQL rebuilds those values item by item before they go into SQL.
' Several methods overwrite glbSQL, glbWhere and related globals.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary


Partial Public Class clsFiltro
  Implements System.IDisposable

  ''' <summary>
  ''' Builds one row per filter field, with every value entered for that field joined into
  ''' DescricaoConteudo. For two Banco entries, "001" with description "X" and "104" with none, the
  ''' single Banco row holds "001 - X, 104". When glfRegistrosFiltro is Nothing it returns an empty
  ''' container that still has its three fields defined.
  ''' </summary>
  Public Function fugRetornaListaValoresInformadosAgrupada() As SULibrary.clsContainer

    Dim vlcListaFiltroRegistros As New SULibrary.clsContainer
    With vlcListaFiltroRegistros
      .AddField("Campo", SULibrary.enuContainerDataType.dtTypeInteger)
      .AddField("DescricaoCampo", SULibrary.enuContainerDataType.dtTypeString)
      .AddField("DescricaoConteudo", SULibrary.enuContainerDataType.dtTypeString)
    End With

    If Not Me.glfRegistrosFiltro Is Nothing Then
      'variáveis para definir o conteúdo que será utilizado para o parâmetro em SQL, derivada do objeto de filtro de registro
      Dim objFiltroRegistro As clsFiltroRegistro
      Dim objFiltroCampo As clsFiltroCampo
      Dim strDescricaoConteudo As String

      For Each objFiltroRegistro In Me.glfRegistrosFiltro
        objFiltroCampo = objFiltroRegistro.Campo
        ' Entries whose field is nenhum belong to no field and are left out of the list.
        If objFiltroCampo.idCampo <> enuCamposDoFiltro.nenhum Then
          ' The description is added after " - " only when it is non-empty, so a bare value shows
          ' no trailing dash.
          strDescricaoConteudo = objFiltroRegistro.ConteudoFormatado & If(objFiltroRegistro.Descricao.Length > 0, " - " & objFiltroRegistro.Descricao, "")
          ' Locate chooses between adding a row and extending one. The Else branch writes into the
          ' row Locate found, which keeps a single row per field id.
          If Not vlcListaFiltroRegistros.Locate("Campo", objFiltroCampo.idCampo) Then
            vlcListaFiltroRegistros.Insert()
            vlcListaFiltroRegistros.FieldByName("Campo").AsInteger = objFiltroCampo.idCampo
            vlcListaFiltroRegistros.FieldByName("DescricaoCampo").AsString = objFiltroCampo.dsCampo
            vlcListaFiltroRegistros.FieldByName("DescricaoConteudo").AsString = strDescricaoConteudo
          Else
            With vlcListaFiltroRegistros.FieldByName("DescricaoConteudo")
              .AsString &= ", " & strDescricaoConteudo
            End With

          End If
        End If
      Next
      ' Rewinds so callers read from the first row.
      vlcListaFiltroRegistros.MoveFirst()
    End If

    fugRetornaListaValoresInformadosAgrupada = vlcListaFiltroRegistros

  End Function
  ''' <summary>
  ''' Returns one row per entry, with no grouping, in the order of glfRegistrosFiltro. With parCampo
  ''' above nenhum, only entries of that field are kept. With the default, every entry is kept
  ''' except those of field nenhum.
  ''' </summary>
  Public Function funRetornaListaValoresInformados(Optional ByVal parCampo As enuCamposDoFiltro = enuCamposDoFiltro.nenhum) As SULibrary.clsContainer

    Dim vlcListaFiltroRegistros As New SULibrary.clsContainer
    Dim objFiltroRegistro As clsFiltroRegistro
    Dim objFiltroCampo As clsFiltroCampo
    Dim strDescricao As String

    strDescricao = ""

    With vlcListaFiltroRegistros
      .AddField("Campo", SULibrary.enuContainerDataType.dtTypeInteger)
      .AddField("Conteudo", SULibrary.enuContainerDataType.dtTypeString)
      .AddField("ConteudoFormatado", SULibrary.enuContainerDataType.dtTypeString)
      .AddField("Descricao", SULibrary.enuContainerDataType.dtTypeString)
      .AddField("DescricaoCampo", SULibrary.enuContainerDataType.dtTypeString)
      .AddField("DescricaoCompleta", SULibrary.enuContainerDataType.dtTypeString)
    End With

    If Not Me.glfRegistrosFiltro Is Nothing Then
      'variáveis para definir o conteúdo que será utilizado para o parâmetro em SQL, derivada do objeto de filtro de registro
      For Each objFiltroRegistro In Me.glfRegistrosFiltro
        objFiltroCampo = objFiltroRegistro.Campo
        ' Val makes the enum comparable as a number, and any value not above nenhum means no field
        ' filter.
        If Val(parCampo) > enuCamposDoFiltro.nenhum Then
          If objFiltroCampo.idCampo <> parCampo Then
            GoTo Proximo
          End If
        Else
          If objFiltroCampo.idCampo = enuCamposDoFiltro.nenhum Then
            GoTo Proximo
          End If
        End If
        strDescricao = objFiltroRegistro.Descricao
        ' Descricao keeps only the first line of the description, so "Banco X" & vbNewLine & "Rua
        ' Y" gives "Banco X". DescricaoCompleta keeps the full text.
        If InStr(strDescricao, vbNewLine)>0 Then strDescricao=Left(strDescricao,InStr(strDescricao, vbNewLine)-1)
        With vlcListaFiltroRegistros
          .Insert()
          .FieldByName("Campo").AsInteger = objFiltroCampo.idCampo
          .FieldByName("Conteudo").AsString = objFiltroRegistro.Conteudo
          .FieldByName("ConteudoFormatado").AsString = objFiltroRegistro.ConteudoFormatado
          .FieldByName("Descricao").AsString = strDescricao
          .FieldByName("DescricaoCampo").AsString = objFiltroCampo.dsCampo
          .FieldByName("DescricaoCompleta").AsString = objFiltroRegistro.Descricao
        End With
' Target of the GoTo jumps above, which skip the insert for entries that fail the field test.
Proximo:
      Next
      vlcListaFiltroRegistros.MoveFirst()
    End If

    funRetornaListaValoresInformados = vlcListaFiltroRegistros

  End Function

  ''' <summary>
  ''' Maps each option entered for parCampo, "0" to "7", to fixed code lists. Options "1" to "7"
  ''' each append one list through funObterHistoricosPermitidos. Entries "1" and "4" therefore give
  ''' two lists joined by a comma, each wrapped whole in the field's start and end markers when
  ''' parRetornaInicioFimArgumento is True. Any other content is ignored, and no matching entry
  ''' yields "".
  ''' </summary>
  Private Function funRetornaValorInformadoDeducao(ByVal parCampo As enuCamposDoFiltro, Optional ByVal parRetornaInicioFimArgumento As Boolean = True) As String

    Dim strRetorno As AutoStringBuilder = ""
    Dim CodigoRetornos1e2 As String = "582, 583, 596, 774"  'Acidente do Trabalho
    Dim CodigoRetornos3e4 As String = "584, 585, 598, 776"  'Faltas Gozadas
    Dim CodigoRetornos5e6 As String = "586, 586, 600, 778"  'Idade Avançada
    Dim CodigoRetornos7e8 As String = "592, 593, 606, 780"  'Imposto de Renda da Pessoa Fisica
    Dim CodigoRetornos9e10 As String = "588, 589, 602, 782"  'Licença Prêmio
    Dim CodigoRetornos11e12 As String = "594, 595, 608, 784"  'Pensão Alimenticia
    Dim CodigoRetornos13e14 As String = "590, 591, 604, 786"  'Remunerações/Honorárias Advocaticias/Custas Processuais

    If Me.glfRegistrosFiltro Is Nothing Then
      Return ""
    End If

    Dim objFiltroRegistro As clsFiltroRegistro
    Dim objFiltroCampo As clsFiltroCampo

    For Each objFiltroRegistro In Me.glfRegistrosFiltro
      objFiltroCampo = objFiltroRegistro.Campo
      If objFiltroCampo.idCampo = parCampo Then
        ' "0" returns every list at once and unwrapped, whatever parRetornaInicioFimArgumento
        ' says. It also drops anything gathered from earlier entries.
        If objFiltroRegistro.ConteudoFormatado = "0" Then
          Return CodigoRetornos1e2 & "," & CodigoRetornos3e4 & "," & CodigoRetornos5e6 & "," & CodigoRetornos7e8 & "," & CodigoRetornos9e10 & "," & CodigoRetornos11e12 & "," & CodigoRetornos13e14
        ElseIf objFiltroRegistro.ConteudoFormatado = "1" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos1e2)
        ElseIf objFiltroRegistro.ConteudoFormatado = "2" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos3e4)
        ElseIf objFiltroRegistro.ConteudoFormatado = "3" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos5e6)
        ElseIf objFiltroRegistro.ConteudoFormatado = "4" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos7e8)
        ElseIf objFiltroRegistro.ConteudoFormatado = "5" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos9e10)
        ElseIf objFiltroRegistro.ConteudoFormatado = "6" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos11e12)
        ElseIf objFiltroRegistro.ConteudoFormatado = "7" Then
          strRetorno = funObterHistoricosPermitidos(strRetorno, parRetornaInicioFimArgumento, objFiltroCampo, CodigoRetornos13e14)
        End If
      End If
    Next
    Return strRetorno
  End Function

  ''' <summary>
  ''' Appends one code list to parValor and puts a comma first only when parValor already has
  ''' non-blank text. The markers wrap the whole list, not each code, so "582, 583, 596, 774" is
  ''' placed between one start marker and one end marker. The caller stores the returned string back
  ''' into its accumulator.
  ''' </summary>
  Private Function funObterHistoricosPermitidos(ByVal parValor As AutoStringBuilder, ByVal parRetornaInicioFimArgumento As Boolean, ByVal parCampo As clsFiltroCampo, ByVal parCdHistorico As String) As String

    If Trim(parValor) <> "" Then
      parValor &= ","
    End If
    If parRetornaInicioFimArgumento Then
      parValor &= parCampo.IdInicioArgumento & parCdHistorico & parCampo.IdFimArgumento
    Else
      parValor &= parCdHistorico
    End If

    Return parValor

  End Function
  Public Function funRetornaValorInformado(ByVal parCampo As enuCamposDoFiltro, Optional ByVal parRetornaInicioFimArgumento As Boolean = True) As String

    Dim strRetorno As AutoStringBuilder = ""

    If Me.glfRegistrosFiltro Is Nothing Then
      Return ""
    End If

    Dim objFiltroRegistro As clsFiltroRegistro
    Dim objFiltroCampo As clsFiltroCampo

    For Each objFiltroRegistro In Me.glfRegistrosFiltro

      objFiltroCampo = objFiltroRegistro.Campo
      If objFiltroCampo.idCampo = parCampo Then

        ' The comma is added only after the first value, so the result never starts with one.
        If Trim(strRetorno) <> "" Then
          strRetorno &= ","
        End If

        If parRetornaInicioFimArgumento Then
          strRetorno &= objFiltroCampo.IdInicioArgumento & objFiltroRegistro.ConteudoFormatado & objFiltroCampo.IdFimArgumento
        Else
          strRetorno &= objFiltroRegistro.ConteudoFormatado
        End If
      End If
    Next
    
    Return strRetorno

  End Function

  ''' <summary>
  ''' Rebuilds a comma list for SQL IN clauses. Each trimmed item enclosed in single quotes loses
  ''' the quotes and goes through funSQLAjustaString. Every other item is cut by Val to its leading
  ''' number: " 12 " gives "12", "7x" gives "7" and "abc" gives "0". An empty input still yields one
  ''' item, "0".
  ''' </summary>
  Private Function funMontaListaSQL(ByVal parLista As String) As String

    Dim strItens As New System.Text.StringBuilder
    Dim strItem As String

    For Each strItem In Split(parLista, ",")
      strItem = Trim(strItem)
      If strItens.Length > 0 Then strItens.Append(",")
      ' The length test stops a lone quote character from being read as an enclosed item.
      If Len(strItem) >= 2 AndAlso Left(strItem, 1) = "'" AndAlso Right(strItem, 1) = "'" Then
        strItens.Append(funSQLAjustaString(Mid(strItem, 2, Len(strItem) - 2)))
      Else
        ' Str puts a leading space before non-negative numbers, and Trim removes it.
        strItens.Append(Trim(Str(Val(strItem))))
      End If
    Next

    Return strItens.ToString()

  End Function
  ''' <summary>
  ''' Needs a bank in the filter and shows a warning otherwise. In selection mode only the first
  ''' bank value is passed to funArgumentosDePesquisa. In checking mode each bank value is tried
  ''' with AgenciaServico.ObterAgencia, and the first hit fills parCodigo and parDescricao. When
  ''' nothing is found it shows a message and returns False.
  ''' </summary>
  Public Function funConsultaAgencia(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

    Dim strBanco As String
    Dim strConteudoBanco As String
    Dim objBanco As GARMETIX.Financeira.Aplicacao.AgenciaViewModel
    Dim servAg As New GARMETIX.Financeira.Aplicacao.AgenciaServico(False)

    ' The default call wraps each value in the field's start and end markers, and those marked
    ' values are what the splits below hand on.
    strConteudoBanco = Me.funRetornaValorInformado(enuCamposDoFiltro.Banco)

    If strConteudoBanco = "" Then
      Call supSMsgBox("Informe um banco no filtro!", 48)
      Return False
    End If

    If parConsulta = True Then
      ' Taking index 0 of the split picks the first of several banks, or the whole string when
      ' there is one.
      strBanco = Split(strConteudoBanco, ",")(0)
      objBanco = funArgumentosDePesquisa(strBanco, False)
      If objBanco Is Nothing Then
        Call supSMsgBox("Agência não cadastrada!", 48)
        Return False
      Else
        parDescricao = objBanco.Nome
        parCodigo = objBanco.Codigo
        Return True
      End If
    Else
      For Each strBanco In Split(strConteudoBanco, ",")
        ' parCodigo is passed in as the agency to search for and is overwritten only on a hit.
        objBanco = servAg.ObterAgencia(strBanco, parCodigo, glbDataBasePAODBC)
        If Not (objBanco Is Nothing) Then
          parDescricao = objBanco.Nome
          parCodigo = objBanco.Codigo
          Return True
        End If
      Next
      Call supSMsgBox("Agência não cadastrada!", 48)
      Return False
    End If
  End Function
  ''' <summary>
  ''' Rebuilds glbWhere from the Banco and Agencia filter values, then either opens the account grid
  ''' or checks that the typed account exists. Each condition begins with " AND ", which is why both
  ''' queries place glbWhere after "WHERE 1 = 1".
  ''' </summary>
  Public Function funConsultaConta(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

    Dim strConteudoBanco As String
    Dim strConteudoAgencia As String
    Dim strCodigo As String
    Dim strCodigoAlfa As String
    Dim strCodigoSubAlfa As String
    Dim arrayConteudoAgencia As Object = Nothing

    strConteudoBanco = Me.funRetornaValorInformado(enuCamposDoFiltro.Banco)
    strConteudoAgencia = Me.funRetornaValorInformado(enuCamposDoFiltro.Agencia)

    ' glbWhere is shared, and clearing it first stops conditions from an earlier search from
    ' carrying over.
    glbWhere = ""
    If strConteudoBanco <> "" Then
      ' Each bank value, markers included, is rebuilt by funMontaListaSQL before it goes into the
      ' IN list.
      strConteudoBanco = "(" & funMontaListaSQL(strConteudoBanco) & ")"
      glbWhere = glbWhere & " AND " & "cdBanco in " & strConteudoBanco
    End If

    If strConteudoAgencia <> "" Then
      arrayConteudoAgencia = Split(strConteudoAgencia, ",")
      strConteudoAgencia = ""
      Dim strCodigo1 As String = ""
      Dim intI As Short
      For intI = 0 To UBound(arrayConteudoAgencia)

        strCodigo = arrayConteudoAgencia(intI)
        ' Quotes are removed here, so funMontaListaSQL always takes its numeric branch for agency
        ' parts.
        strCodigo = Replace(strCodigo, "'", "")

        If Trim(strConteudoAgencia) <> "" Then
          strConteudoAgencia = strConteudoAgencia & ","
        End If

        ' A hyphen splits an agency into number and check digit, and each part goes to its own IN
        ' list. For "123-4" the digit is "4" and the number is the first 5 - 2 = 3 characters,
        ' "123".
        If InStr(1, strCodigo, "-") > 0 Then
          If Trim(strCodigo1) <> "" Then
            strCodigo1 = strCodigo1 & ","
          End If

          strCodigoSubAlfa = Mid(strCodigo, InStr(1, strCodigo, "-") + 1, Len(strCodigo))

          ' When nothing follows the hyphen, as in "123-", nothing is cut off. The number keeps
          ' the hyphen and Val still reads 123, while the empty digit becomes "0".
          strCodigoAlfa = Mid(strCodigo, 1, Len(strCodigo) - (If(Len(strCodigoSubAlfa) > 0, Len(strCodigoSubAlfa) + 1, 0)))

          strCodigo1 = strCodigo1 & funMontaListaSQL(strCodigoSubAlfa)
          strConteudoAgencia = strConteudoAgencia & funMontaListaSQL(strCodigoAlfa)
        Else
          strConteudoAgencia = strConteudoAgencia & funMontaListaSQL(strCodigo)
        End If
      Next
      strConteudoAgencia = "(" & strConteudoAgencia & ")"
      glbWhere = glbWhere & " AND " & "cdAgencia in " & strConteudoAgencia

      ' The digit condition is added only when at least one agency carried a hyphen.
      If strCodigo1 <> "" Then
        strCodigo1 = "(" & strCodigo1 & ")"
        glbWhere = glbWhere & " AND dgAgencia in " & strCodigo1
      End If
    End If

    ' In selection mode the glb* values set here drive supConsultaTabela2, so they must be
    ' assigned before that call. This branch returns True whether or not a row is chosen.
    If parConsulta Then
      glbConnect = glbDataBasePAODBC.Connect
      glbTituloConsulta = "Conta Bancária"

      glbNomeTabela = "PPAContaCorrente"
      glbCampo = "cdBanco cdAgencia dgAgencia @cdContaCorrente dgContaCorrente"
      glbRetorno = "cdContaCorrente dgContaCorrente"
      glbSQL = "SELECT DISTINCT cdBanco, cdAgencia, dgAgencia, cdContaCorrente, dgContaCorrente FROM PPAContaCorrente "
      glbSQL = glbSQL & " WHERE 1 = 1"

      If glbWhere <> "" Then
        glbSQL = glbSQL & glbWhere
      End If

      glbSQL = glbSQL & " order by cdContaCorrente, dgContaCorrente"
      glbNomeColunas = "[Banco] [Agência] [Dígito] [Conta] [Dígito]"
      glbTamanhoColunas = "15 15 6 15 6"

      Call supConsultaTabela2("SOMENTEPADRAO", glbSQL)

      ' The first returned value becomes the account code. If glbItemSelect still holds text after
      ' that call, that text is added after a hyphen, giving "code-digit".
      If glbItemSelect <> "" Then
        parCodigo = supRetiraRetorno()
        If glbItemSelect <> "" Then
          parCodigo = parCodigo & "-" & glbItemSelect
        End If
      End If
    Else
      Dim strCdContaCorrente As String
      Dim strDgContaCorrente As String
      ' "4567-8" gives account "4567" and digit "8". "4567" with no hyphen gives digit " ", a
      ' single space, which the query compares as is.
      strCdContaCorrente = Split(parCodigo, "-")(0)
      strDgContaCorrente = If(parCodigo.Split("-").Length > 1, parCodigo.Replace(strCdContaCorrente & "-", ""), " ")

      glbSQL = "SELECT DISTINCT cdBanco, cdAgencia, dgAgencia, cdContaCorrente, dgContaCorrente FROM PPAContaCorrente "
      glbSQL = glbSQL & " WHERE 1 = 1"

      If glbWhere <> "" Then
        glbSQL = glbSQL & glbWhere
      End If


      glbSQL = glbSQL & " AND dgContaCorrente = " & funSQLAjustaString(strDgContaCorrente)
      glbSQL = glbSQL & " AND cdContaCorrente = " & funSQLAjustaString(strCdContaCorrente)

      ' A non-zero result from supCreateRecordset counts as failure and returns False with no
      ' message here.
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBasePAODBC, enuTipoRecordset.Dynaset) <> 0 Then
        Return False
      End If
      If glbSnapShot.EOF Then
        Call supSMsgBox("Conta Bancária não cadastrada.", 64)
        glbSnapShot.Clone()
        Return False
      End If
      ' A match only sets parDescricao to a single space, and no description column is read.
      parDescricao = " "
      glbSnapShot.Clone()
      glbSnapShot = Nothing
    End If

    Return True

  End Function

  '##ModelId=38387557039E
  Public Function funConsultaUGRecebedora(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

    ' Looks up a management unit with a code below 9998, either through a selection grid or by the
    ' typed code. Any error jumps to erro, which shows a translated message and returns False.
    ' Normal flow also passes through that label with Err.Number at 0 and returns blnRetorno.
    On Error GoTo erro



    Dim blnRetorno As Boolean = False


    glbSQL = "SELECT * FROM (SELECT COMPLETA(cdUnidadeGestora, '0000') as cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 9998) PreConsulta "

    If Not parConsulta Then
      ' Val keeps only the leading number of parCodigo, so "0012" filters on 12 and text with no
      ' digits filters on 0.
      glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Str(Val(parCodigo))
    End If

    ' The WHERE above is added only when checking a code and the ORDER BY below only when
    ' selecting, so the two never meet in one statement.
    If parConsulta Then
      glbConnect = glbDatabaseMvtoODBC.Connect
      glbTituloConsulta = "UG Recebedora"

      glbNomeTabela = "UnidadeGestora"
      glbCampo = "cdUnidadeGestora dsUnidadeGestora"
      glbRetorno = "cdUnidadeGestora dsUnidadeGestora"
      glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "
      glbNomeColunas = "[Código] [Descrição]"
      glbTamanhoColunas = "7 55"

      Call supConsultaTabela("SOMENTEPADRAO", Nothing)

      If glbItemSelect <> "" Then
        ' The two calls take the code and then the description, matching the column order in
        ' glbRetorno.
        parCodigo = supRetiraRetorno()
        parDescricao = supRetiraRetorno()
        ' Clearing glbItemSelect keeps this choice from being read by a later lookup.
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Else

      Dim rstSnaphot As New RecordSetFinanceira

      ' A failed query leaves through Exit Function and returns False with no message here.
      If Not rstSnaphot.ExecSQL(glbSQL, enuBancoFinanceira.Movimento) Then
        Exit Function
      End If

      If rstSnaphot.EOF Then
        rstSnaphot = Nothing
        parDescricao = ""
        ' The string code is converted to a number for this test. Codes from 9998 up are excluded
        ' by the query and are reported as invalid rather than as not registered.
        If parCodigo >= 9998 Then
          Call supSMsgBox("Unidade Gestora inválida!", 48)
        Else
          Call supSMsgBox("Unidade Gestora não cadastrada!", 48)
        End If
        ' Removes dots, then leading and trailing zeros, and keeps inner zeros. "0.105" becomes
        ' "0105", then " 1 5", then "1 5", then "105"; "1200" ends as "12".
        parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
        Exit Function
      End If
      ' The code is replaced by the form stored in the database, whatever the user typed.
      parCodigo = Trim(rstSnaphot("cdUnidadeGestora"))
      parDescricao = rstSnaphot("dsUnidadeGestora")
      rstSnaphot = Nothing
    End If

    blnRetorno = True

erro:
    If Not Err.Number = 0 Then
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
      Exit Function
    End If

    funConsultaUGRecebedora = blnRetorno

  End Function
  ''' <summary>
  ''' Repeats the management-unit lookup of funConsultaUGRecebedora step by step, with only a
  ''' different grid title. The same 9998 limit, zero stripping and error handling apply here.
  ''' </summary>
  Public Function funConsultaUGDevedora(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

    On Error GoTo erro

    Dim blnRetorno As Boolean = False


    glbSQL = "SELECT * FROM (SELECT COMPLETA(cdUnidadeGestora, '0000') as cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 9998) PreConsulta "

    If Not parConsulta Then
      glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Str(Val(parCodigo))
    End If

    If parConsulta Then
      glbConnect = glbDatabaseMvtoODBC.Connect
      glbTituloConsulta = "UG Devedora"

      glbNomeTabela = "UnidadeGestora"
      glbCampo = "cdUnidadeGestora dsUnidadeGestora"
      glbRetorno = "cdUnidadeGestora dsUnidadeGestora"
      glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "
      glbNomeColunas = "[Código] [Descrição]"
      glbTamanhoColunas = "7 55"

      Call supConsultaTabela("SOMENTEPADRAO", Nothing)

      If glbItemSelect <> "" Then
        parCodigo = supRetiraRetorno()
        parDescricao = supRetiraRetorno()
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Else

      Dim rstSnaphot As New RecordSetFinanceira

      If Not rstSnaphot.ExecSQL(glbSQL, enuBancoFinanceira.Movimento) Then
        Exit Function
      End If

      If rstSnaphot.EOF Then
        rstSnaphot = Nothing
        parDescricao = ""
        If parCodigo >= 9998 Then
          Call supSMsgBox("Unidade Gestora inválida!", 48)
        Else
          Call supSMsgBox("Unidade Gestora não cadastrada!", 48)
        End If
        ' Same zero stripping as in the receiving-unit lookup, so "0.105" comes back as "105".
        parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
        Exit Function
      End If
      parCodigo = Trim(rstSnaphot("cdUnidadeGestora"))
      parDescricao = rstSnaphot("dsUnidadeGestora")
      rstSnaphot = Nothing
    End If

    blnRetorno = True

erro:
    If Not Err.Number = 0 Then
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
      Exit Function
    End If

    funConsultaUGDevedora = blnRetorno

  End Function
  ''' <summary>
  ''' Repeats the same management-unit lookup once more, again differing only in the grid title.
  ''' </summary>
  Public Function funConsultaUGConcessora(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

    On Error GoTo erro

    Dim blnRetorno As Boolean = False


    glbSQL = "SELECT * FROM (SELECT COMPLETA(cdUnidadeGestora, '0000') as cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 9998) PreConsulta "

    If Not parConsulta Then
      glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Str(Val(parCodigo))
    End If

    If parConsulta Then
      glbConnect = glbDatabaseMvtoODBC.Connect
      glbTituloConsulta = "UG Concessora"

      glbNomeTabela = "UnidadeGestora"
      glbCampo = "cdUnidadeGestora dsUnidadeGestora"
      glbRetorno = "cdUnidadeGestora dsUnidadeGestora"
      glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "
      glbNomeColunas = "[Código] [Descrição]"
      glbTamanhoColunas = "7 55"

      Call supConsultaTabela("SOMENTEPADRAO", Nothing)

      If glbItemSelect <> "" Then
        parCodigo = supRetiraRetorno()
        parDescricao = supRetiraRetorno()
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Else

      Dim rstSnaphot As New RecordSetFinanceira

      If Not rstSnaphot.ExecSQL(glbSQL, enuBancoFinanceira.Movimento) Then
        Exit Function
      End If

      If rstSnaphot.EOF Then
        rstSnaphot = Nothing
        parDescricao = ""
        ' As in the other two lookups, codes of 9998 and above get the invalid message because the
        ' query never returns them.
        If parCodigo >= 9998 Then
          Call supSMsgBox("Unidade Gestora inválida!", 48)
        Else
          Call supSMsgBox("Unidade Gestora não cadastrada!", 48)
        End If
        parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
        Exit Function
      End If
      parCodigo = Trim(rstSnaphot("cdUnidadeGestora"))
      parDescricao = rstSnaphot("dsUnidadeGestora")
      rstSnaphot = Nothing
    End If

    blnRetorno = True

erro:
    If Not Err.Number = 0 Then
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
      Exit Function
    End If

    funConsultaUGConcessora = blnRetorno

  End Function


End Class
