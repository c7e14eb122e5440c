' Maps the fields of a data container onto numbered records of a semicolon-separated SICOM layout
' line. Inicializar must run first, because it creates the map container and stores the default
' value and the default format. AdicionarMapaDados then appends one map row per layout field.
' funRetornaRegistro walks the map rows that match a record number and type, in the order they
' were added. For each row it reads either a column of the data container's current row or a value
' from a row found by key, and formats it through retornaCampoFormatado. Keys joined with + or -
' are combined arithmetically by retornaValorOperacao.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("CPRel.clsMapeamentoArquivoSICOM")> <VBLibrary.VB6ObjectAttribute("CPRel.clsMapeamentoArquivoSICOM")> Public Class clsMapeamentoArquivoSICOM

    Private glfMapaDados As SULibrary.clsContainer
    ''' <summary>
    ''' Returned in place of a value when the column is missing or no row matches the key.
    ''' </summary>
    Private CampoDefault As String = ""
    ''' <summary>
    ''' Format applied to map rows that are added without a format of their own.
    ''' </summary>
    Private FormatoCampos As String = ""

    Public Sub Inicializar(Optional ByVal parCampoDefault As String = "", Optional ByVal parFormatoCampos As String = "")

        glfMapaDados = New SULibrary.clsContainer

        glfMapaDados.AddField("nomeCampoNoContainer", SULibrary.enuContainerDataType.dtaContainerString)
        glfMapaDados.AddField("valorCampoNoContainer", SULibrary.enuContainerDataType.dtaContainerString)
        glfMapaDados.AddField("nomeCampoNoLayout", SULibrary.enuContainerDataType.dtaContainerString)
        glfMapaDados.AddField("numeroRegistroLayout", SULibrary.enuContainerDataType.dtaContainerInteger)
        glfMapaDados.AddField("tipoRegistroLayout", SULibrary.enuContainerDataType.dtaContainerInteger)
        glfMapaDados.AddField("valorDefaultCampo", SULibrary.enuContainerDataType.dtaContainerString)
        glfMapaDados.AddField("dsFormatoCampo", SULibrary.enuContainerDataType.dtaContainerString)

        CampoDefault = parCampoDefault
        FormatoCampos = parFormatoCampos

    End Sub

    ''' <summary>
    ''' Valid only after Inicializar, since glfMapaDados is Nothing until then; insertion order
    ''' becomes the field order of the output line.
    ''' </summary>
    Public Sub AdicionarMapaDados(ByVal parNomeCampoNoContainer As String, ByVal parValorCampoNoContainer As String, ByVal parNomeCampoNoLayout As String, ByVal parNumeroRegistroLayout As Short, Optional ByVal parTipoRegistroLayout As Short = 0, Optional ByVal parValorDefaultCampo As String = "", Optional ByVal parDsFormatoCampo As String = "")

        glfMapaDados.Insert()

        glfMapaDados.FieldByName("nomeCampoNoContainer").AsString = parNomeCampoNoContainer
        glfMapaDados.FieldByName("valorCampoNoContainer").AsString = parValorCampoNoContainer
        glfMapaDados.FieldByName("nomeCampoNoLayout").AsString = parNomeCampoNoLayout
        glfMapaDados.FieldByName("numeroRegistroLayout").AsInteger = parNumeroRegistroLayout
        glfMapaDados.FieldByName("tipoRegistroLayout").AsInteger = parTipoRegistroLayout
        glfMapaDados.FieldByName("valorDefaultCampo").AsString = parValorDefaultCampo

        ' An empty format falls back to the FormatoCampos captured by Inicializar.
        If parDsFormatoCampo <> "" Then
            glfMapaDados.FieldByName("dsFormatoCampo").AsString = parDsFormatoCampo
        Else
            glfMapaDados.FieldByName("dsFormatoCampo").AsString = FormatoCampos
        End If

    End Sub
    ''' <summary>
    ''' Returns "" when no map row matches both the number and the type.
    ''' </summary>
    Public Function funRetornaRegistro(ByVal parNumeroRegistro As Short, ByVal parNomeColunaValor As String, ByVal parContainerDados As SULibrary.clsContainer, Optional ByVal parTipoRegistroLayout As Short = 0) As String

        funRetornaRegistro = ""

        glfMapaDados.MoveFirst()

        Do While Not glfMapaDados.EOF

            If glfMapaDados.FieldByName("numeroRegistroLayout").AsInteger = parNumeroRegistro And glfMapaDados.FieldByName("tipoRegistroLayout").AsInteger = parTipoRegistroLayout Then

                ' The separator goes before every field except the first, so empty values keep
                ' their slots: fields "A", "", "C" give "A;;C".
                If funRetornaRegistro <> "" Then
                    funRetornaRegistro = funRetornaRegistro & ";"
                End If

                ' An empty key takes the value from the named column of the data container's
                ' current row; otherwise the named column is searched for the key.
                If glfMapaDados.FieldByName("valorCampoNoContainer").AsString = "" Then
                    funRetornaRegistro = funRetornaRegistro & retornaValorPorColuna(glfMapaDados.FieldByName("nomeCampoNoContainer").AsString, parContainerDados, glfMapaDados.FieldByName("dsFormatoCampo").AsString)
                Else
                    funRetornaRegistro = funRetornaRegistro & retornaValorPorLinha(glfMapaDados.FieldByName("nomeCampoNoContainer").AsString, glfMapaDados.FieldByName("valorCampoNoContainer").AsString, parNomeColunaValor, parContainerDados, glfMapaDados.FieldByName("dsFormatoCampo").AsString)
                End If

            End If

            glfMapaDados.MoveNext()

        Loop

    End Function

    Public Function retornaValorPorLinha(ByVal parNomeCampoNoContainer As String, ByVal parValorCampoNoContainer As String, ByVal parNomeColunaValor As String, ByVal parContainer As SULibrary.clsContainer, ByVal parDsFormato As String) As String

        Dim strWhere As String = ""
        Dim strRetorno As String = CampoDefault
        Dim strCampoValores() As String
        Dim i As Short
        Dim Operacao As String = ""

        ' Plus is tested first, so a key mixing both signs, such as "1+2-3", is split only on +
        ' and "2-3" is searched as a single key.
        If InStr(parValorCampoNoContainer, "+") > 0 Then
            Operacao = "+"

        ElseIf InStr(parValorCampoNoContainer, "-") > 0 Then
            Operacao = "-"

        End If

        If Operacao <> "" Then
            strCampoValores = Split(parValorCampoNoContainer, Operacao)

            For i = LBound(strCampoValores) To UBound(strCampoValores)
                ' Builds an OR filter: key "10+20" matches rows whose column equals either 10 or
                ' 20, with each part passed through funSQLAjustaString.
                strWhere = strWhere & IIf(i <> 0, " OR ", "") & parNomeCampoNoContainer & " = " & funSQLAjustaString(strCampoValores(i))

            Next i

            ' If no row matches any part, CampoDefault is kept and then formatted.
            If parContainer.LocateWhere(strWhere) Then
                ' The Decimal result becomes a string through implicit conversion under Option
                ' Strict Off.
                strRetorno = retornaValorOperacao(parNomeColunaValor, Operacao, parContainer, strWhere)

            End If

        Else
            strWhere = parNomeCampoNoContainer & " = " & funSQLAjustaString(parValorCampoNoContainer)

            If parContainer.LocateWhere(strWhere) Then
                strRetorno = parContainer.FieldByName(parNomeColunaValor).AsString

            End If

        End If

        strRetorno = retornaCampoFormatado(strRetorno, parDsFormato)

        retornaValorPorLinha = strRetorno

    End Function

    ''' <summary>
    ''' Copies the matching rows into a temporary container and combines parNomeColunaValor in that
    ''' container's row order, not in the order of the key parts. For example, rows 100 then 30 with
    ''' "-" give 70; no rows gives 0.
    ''' </summary>
    Public Function retornaValorOperacao(ByVal parNomeColunaValor As String, ByVal parOperacao As String, ByVal parContainer As SULibrary.clsContainer, parWhere As String) As Decimal
        Dim lclValorRetorno As Decimal = 0
        Dim objContainerTemp As New SULibrary.clsContainer

        objContainerTemp.LoadFromContainer(parContainer, parWhere)

        objContainerTemp.MoveFirst()

        If Not objContainerTemp.EOF Then
            ' carrega o 1o valor á ser operado (ex: soma Cod1 + Cod2)
            lclValorRetorno = objContainerTemp.FieldByName(parNomeColunaValor).AsCurrency

            objContainerTemp.MoveNext()

        End If

        ' Opera o restante do conteudo do array
        Do While Not objContainerTemp.EOF

            If parOperacao = "+" Then
                lclValorRetorno = lclValorRetorno + objContainerTemp.FieldByName(parNomeColunaValor).AsCurrency

            ElseIf parOperacao = "-" Then
                lclValorRetorno = lclValorRetorno - objContainerTemp.FieldByName(parNomeColunaValor).AsCurrency

            End If

            objContainerTemp.MoveNext()

        Loop

        retornaValorOperacao = lclValorRetorno

    End Function

    Public Function retornaValorPorColuna(ByVal parNomeCampoNoContainer As String, ByVal parContainer As SULibrary.clsContainer, ByVal parDsFormato As String) As String

        Dim strRetorno As String = CampoDefault

        ' Reads the row the caller has positioned the container on; a missing column yields
        ' CampoDefault.
        If parContainer.FieldExists(parNomeCampoNoContainer) Then
            strRetorno = parContainer.FieldByName(parNomeCampoNoContainer).AsString
        End If

        strRetorno = retornaCampoFormatado(strRetorno, parDsFormato)

        retornaValorPorColuna = strRetorno

    End Function

    Public Function retornaCampoFormatado(ByVal parValorCampo As String, ByVal parDsFormatoCampo As String) As String

        retornaCampoFormatado = parValorCampo

        ' Formatting is skipped when either the value or the format is empty, so such values come
        ' back unchanged.
        If parValorCampo <> "" And parDsFormatoCampo <> "" Then
            retornaCampoFormatado = VBLibrary.VB6Methods.Format6(retornaCampoFormatado, parDsFormatoCampo, 0, 0)
        End If

    End Function


End Class
