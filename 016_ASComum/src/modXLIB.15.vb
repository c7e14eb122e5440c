' Validates numeric address codes typed into masked fields against the Pais, UnidadeFederacao,
' Municipio and Logradouro tables, and holds small helpers for lookups, e-mail syntax checks,
' opening a URL with its associated application, and one-shot licence and news checks. The address
' checks form a chain: each level first calls the level above it with the same fields, so checking
' a street re-validates country, state and municipality first and stops at the first failing
' level. On failure each check shows a warning and sends focus back to the offending field through
' supVoltaCampo. The licence and news routines are gated by global flags that they clear
' themselves, so each runs at most once until the flag is set again.
Imports [AS].GridPaginada
Imports SUConstantes
Imports SULibrary
Imports VBLibrary

Partial Public Module modXLIB

#Region "Generic functions"


    ' 
    ' Enumeração utilizada para definir se um campo é nullable ou não.
    '
    Friend Enum enuNullable
        no = 0
        yes = 1
    End Enum

#End Region

#Region "Rotinas de Consistência de Códigos"


    ''' <summary>
    ''' Returns True only when the field text is numeric and names an existing country. The extra
    ''' condition cdPais &lt;&gt; 0 means a typed 0 is rejected even if such a row exists. Focus is
    ''' returned only when the field is enabled, unlike the lower levels, which always call
    ''' supVoltaCampo.
    ''' </summary>
    Public Function funConsistePais(ByVal parPais As SUControls.ISUMask) As Boolean
        '
        If VB6Methods.IsNumeric6(parPais.Text) Then
            Using obj As New clsQuery()
                obj.Append("SELECT cdPais")
                obj.Append("  FROM Pais")
                obj.Append(" WHERE cdPais = {0}", parPais.Text)
                obj.Append("   AND cdPais <> 0")
                obj.Open()
                If Not obj.HasRecords Then
                    clsMsg.Exclamacao("País não cadastrado.")
                    If parPais.Enabled Then
                        Call supVoltaCampo(parPais)
                    End If
                    funConsistePais = False
                    Exit Function
                End If
                funConsistePais = True
            End Using
        Else
            clsMsg.Exclamacao("País não cadastrado ou inválido")
            If parPais.Enabled Then
                Call supVoltaCampo(parPais)
            End If
            funConsistePais = False
            Exit Function
        End If

    End Function


    ''' <summary>
    ''' Validates the country first; if that fails, the country routine has already shown its own
    ''' message, so this one returns False without a second warning. The state is looked up by the
    ''' pair (cdPais, cdUF), so the same UF code is only valid under its country.
    ''' </summary>
    Public Function funConsisteUF(ByVal parPais As SUControls.ISUMask, ByVal parUF As SUControls.ISUMask) As Boolean
        '
        If Not funConsistePais(parPais) Then
            funConsisteUF = False
            Exit Function
        End If

        '
        'Pais OK, verifica UF
        '
        If VB6Methods.IsNumeric6(parUF.Text) Then
            Using obj As New clsQuery
                obj.Append("SELECT cdUF")
                obj.Append("  FROM UnidadeFederacao")
                obj.Append(" WHERE cdPais = {0}", parPais.Text)
                obj.Append("   AND cdUF = {0}", parUF.Text)
                obj.Open()
                If Not obj.HasRecords Then
                    clsMsg.Exclamacao("Unidade Federativa não informada ou inválida")
                    Call supVoltaCampo(parUF)
                    funConsisteUF = False
                    Exit Function
                End If
                funConsisteUF = True
            End Using
        Else
            clsMsg.Exclamacao("Unidade Federativa não informada ou inválida")
            Call supVoltaCampo(parUF)
            funConsisteUF = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the country name for the given code, or an empty string when no row matches.
    ''' </summary>
    Public Function funProcuraPais(ByVal parPais As String) As String
        Using obj As New clsQuery
            obj.Append("SELECT nmPais FROM Pais WHERE cdPais = {0}", parPais)
            obj.Open()
            '
            If obj.HasRecords Then
                Return obj("nmPais").AsString
            End If
            '
            Return String.Empty
            '
        End Using
    End Function

    ''' <summary>
    ''' Chains through funConsisteUF, which in turn checks the country, so this runs up to three
    ''' queries. The municipality must match the full key of country, state and municipality codes.
    ''' </summary>
    Public Function funConsisteMunicipio(ByVal parPais As SUControls.ISUMask, ByVal parUF As SUControls.ISUMask, ByVal parMunicipio As SUControls.ISUMask) As Boolean
        '
        If Not funConsisteUF(parPais, parUF) Then
            funConsisteMunicipio = False
            Exit Function
        End If

        '
        'Pais e UF ok, verifica Municipio
        '
        If VB6Methods.IsNumeric6(parMunicipio.Text) Then
            Using obj As New clsQuery
                obj.Append("SELECT cdMunicipio")
                obj.Append("  FROM Municipio")
                obj.Append("WHERE cdPais = {0}", parPais.Text)
                obj.Append("  AND cdUF = {0}", parUF.Text)
                obj.Append("  AND cdMunicipio = {0}", parMunicipio.Text)
                obj.Open()
                If Not obj.HasRecords Then
                    clsMsg.Exclamacao("Município não informado ou inválido.")
                    Call supVoltaCampo(parMunicipio)
                    funConsisteMunicipio = False
                    Exit Function
                End If
                funConsisteMunicipio = True
            End Using
        Else
            clsMsg.Exclamacao("Município não informado ou inválido.")
            Call supVoltaCampo(parMunicipio)
            funConsisteMunicipio = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Last link of the chain: a valid street needs valid country, state and municipality, giving
    ''' up to four queries per call. Only the message of the first failing level is shown.
    ''' </summary>
    Public Function funConsisteLogradouro(ByVal parPais As SUControls.ISUMask, ByVal parUF As SUControls.ISUMask, ByVal parMunicipio As SUControls.ISUMask, ByVal parLogradouro As SUControls.ISUMask) As Boolean

        If Not funConsisteMunicipio(parPais, parUF, parMunicipio) Then
            funConsisteLogradouro = False
            Exit Function
        End If

        '
        'Pais, UF e Municipio ok, verifica Logradouro
        '
        If VB6Methods.IsNumeric6(parLogradouro.Text) Then
            Using obj As New clsQuery
                obj.Append("SELECT cdLogradouro")
                obj.Append("  FROM Logradouro")
                obj.Append(" WHERE cdPais = {0}", parPais.Text)
                obj.Append("   AND cdUF = {0}", parUF.Text)
                obj.Append("   AND cdMunicipio = {0}", parMunicipio.Text)
                obj.Append("   AND cdLogradouro = {0}", parLogradouro.Text)
                obj.Open()
                If Not obj.HasRecords Then
                    clsMsg.Exclamacao("Logradouro não informado ou inválido.")
                    Call supVoltaCampo(parLogradouro)
                    funConsisteLogradouro = False
                    Exit Function
                End If

                funConsisteLogradouro = True
            End Using

        Else
            clsMsg.Exclamacao("Logradouro não informado ou inválido.")
            Call supVoltaCampo(parLogradouro)
            funConsisteLogradouro = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Val turns non-numeric text into 0, so bad input is looked up as code 0 rather than raising
    ''' an error. Returns inPadrao as text, or an empty string when the type is not found.
    ''' </summary>
    Public Function funProcuraTipoContatoPadrao(ByVal parCdTipoContato As String) As String
        Using obj As New clsQuery
            obj.Append("SELECT inPadrao FROM TipoContato WHERE cdTipoContato = {0}", Val(parCdTipoContato))
            obj.Open()
            '
            If obj.HasRecords Then
                Return obj("inPadrao").AsString
            End If
            '
        End Using
        '
        Return String.Empty
    End Function

#End Region

#Region "Rotinas Gerais"

    ''' <summary>
    ''' Checks e-mail syntax with fixed rules, with no lookup, on the trimmed input. Each criterion
    ''' returns False at once, so later checks assume the earlier ones passed.
    ''' </summary>
    Public Function funValidaEmail(ByVal parEmail As String) As Boolean
        Dim m As String
        Dim t As String = ""
        '
        m = Trim(parEmail)
        '
        ' Criterio 1. Tamanho minimo
        If VB6Methods.Len6(m) < 8 Then
            funValidaEmail = False
            Exit Function
        End If
        '
        ' Criterio 2. Existencia do @
        If InStr(m, "@") = 0 Then
            funValidaEmail = False
            Exit Function
            ' Existencia de apenas 1 arrobas
        ElseIf InStr(InStr(m, "@") + 1, m, "@") <> 0 Then
            funValidaEmail = False
            Exit Function
        End If
        ' Criterio 3. Existencia do .
        If InStr(m, ".") = 0 Then
            funValidaEmail = False
            Exit Function
        End If
        ' Criterio 4. Validade das posições adjacent a @ E .
        If InStr(m, "@") = 1 Or InStr(m, "@") = VB6Methods.Len6(m) Or InStr(m, ".") = 1 Or InStr(m, ".") = VB6Methods.Len6(m) Then
            funValidaEmail = False
            Exit Function
        End If
        ' Criterio 5. Caracteres validos
        Dim i As Int16
        For i = 1 To VB6Methods.Len6(m)
            t = Mid(m, i, 1)
            ' Each character must be a letter, a digit, @, dot, hyphen or underscore; spaces or
            ' other symbols make the address invalid.
            If Not (LCase(t) Like "[a-z]" Or t = "@" Or t = "." Or t = "-" Or t = "_" Or VB6Methods.IsNumeric6(t)) Then
                funValidaEmail = False
                Exit Function
            End If
        Next
        i = 0
        ' Criterio 6. Final mínimo de 3 letras
        Try
            t = Right(m, 4)
            ' InStr returns a position, and any non-zero position counts as True here.
            If InStr(t, ".") Then
                If Left(t, 1) = "." Then t = Right(t, 3)
                If Left(Right(t, 3), 1) = "." Then t = Right(t, 2)
                If Left(Right(t, 2), 1) = "." Then t = Right(t, 1)
                If VB6Methods.Len6(t) < 2 Then
                    funValidaEmail = False
                    Exit Function
                End If
            End If
            If VB6Methods.Len6(t) > 3 Then
                funValidaEmail = False
                Exit Function
            End If
            funValidaEmail = True
        Catch ex As Exception
            funValidaEmail = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the URL through the shell using the form's window handle; forms that are not VB6Form
    ''' return True without opening anything. The result is a Boolean returned as Object.
    ''' </summary>
    Public Function funChamaAplicativoAssociado(ByVal Frm As SUControls.ISUForm, _
                    ByVal URL As String, _
                    ByVal WindowStyle As Integer) _
                    As Object

        '
        If TypeOf Frm Is VB6Form Then
            Dim lnghWnd As Integer = CObj(Frm).hWnd
            Dim r As Int16, msg As String
            ' ShellExecute returns a value above 32 on success; smaller values are error codes.
            ' Case 2 must come before Is < 31 or it would be caught by the general branch.
            r = ShellExecuteForExplore(lnghWnd, "open", URL, 0, 0, 1)
            Select Case r
                Case 2
                    msg = "Endereço do Site informado incorretamente."
                Case Is < 31
                    msg = " O seu aplicativo está com problemas. Verifique se o seu aplicativo esta corretamente instalado." & "(Error " & r & ")"
                Case 31
                    msg = "Não há nenhum aplicativo associado a este formato de arquivo.!"
                Case 32
                    msg = "Não foi possível encontrar uma associação para o arquivo " & URL & " no seu sistema. Verifique o seu aplicativo padrão."
            End Select

            ' On success no case matches and msg stays Nothing, which compares equal to "", so the
            ' function returns True.
            If msg <> "" Then clsMsg.Exclamacao(msg) : Return False
            Return True
        Else
            Return True
        End If
        '
    End Function
#End Region

    ''' <summary>
    ''' Rotina para atualizar Dados da Empresa e verificar licença de uso.
    ''' </summary>
    Public Sub subAtualizarLicWeb()

        ' The flag is cleared before the check so it is not repeated on later calls, even if the
        ' check fails.
        If glbAtualizarLicWeb Then
            glbAtualizarLicWeb = False
            supMostraProgresso("Verificando licenças.", "Aguarde")
            ' When the licence check fails the application is ended; the client data refresh
            ' follows only if supEncerraAplicacao returns.
            If Not supVerificaLicencaUso(False, True) Then
                supEncerraAplicacao()
            End If
            glbGenericas.BuscaDadosCliente()
            supEscondeProgresso()
        End If
    End Sub


    ''' <summary>
    ''' Exibe novidade publicada no site 
    ''' </summary>
    ''' <param name="parNomeArquivo">Nome do arquivo de notas de distribuição</param>
    ''' <param name="parContextID">ID do Tópico de ajuda do F1</param>
    ''' <param name="parExercicio">Exercício</param>
    ''' <param name="parUF">UF</param>
    ''' <param name="parExibeTodas">True para exibir todos os links. False para exibir somente as novidades</param>
    Public Sub subExibeNovidadesWeb(ByVal parNomeArquivo As String, _
                                    Optional ByVal parContextID As Long = 0, _
                                    Optional ByVal parExercicio As Integer = 0, _
                                    Optional ByVal parUF As String = Nothing, _
                                    Optional ByVal parExibeTodas As Boolean = False)
        ' Clearing the flag first makes the news window appear only once per time the flag is set;
        ' all parameters are passed through to sugExibeNovidades unchanged.
        If glbAbrirNovidadesWeb Then
            glbAbrirNovidadesWeb = False
            sugExibeNovidades(parNomeArquivo, parContextID, parExercicio, parUF, parExibeTodas)
        End If

    End Sub

End Module
