' Shared helper functions for a module that runs queries against the company database, reads and
' writes INI settings, and handles dd/mm/yyyy date strings and text formatting. Most database
' helpers build SQL, open a recordset through supCreateRecordset (where -1 means success), read
' the first row and close it. Failures come back as an empty string, zero or False. The newer
' helpers use funConsultaSQLEx instead, close the recordset in a Finally block, and quote text
' values with LiteralTexto. State is shared through module globals: the connections,
' glbPlataforma, glbCaminhoArquivoINI, glbSQL and glbSnapShot.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modComum

#Region "MÉTODOS"

    ''' <summary>
    ''' Copies the Foto blob for one person into a temp file named GPfoto&lt;cdPessoa&gt;.tmp and
    ''' returns that path. It returns "" when the query fails, no row exists or the blob is empty.
    ''' </summary>
    Function FotoLer(ByVal parcdPessoa As Double) As String

        Dim ArqNum As Short
        Dim buffer() As Byte
        Dim auxSize, sBuffSize, lBytesLidos As Short
        Dim lCount, TamFoto As Integer

        Dim lRecordset As VBLibrary.DAORecordset
        Dim lArquivo As String = ""
        Dim lSQL As String


        lSQL = "Select * from Foto Where cdPessoa = " & parcdPessoa
        FotoLer = ""
        If supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma, lRecordset) = -1 Then
            If lRecordset.EOF Then
                lRecordset.Close()
                Exit Function
            End If

            If lRecordset("Foto").FieldSize = 0 Then
                Exit Function
            End If

            lArquivo = glbDiretorioTemp & "GPfoto" & parcdPessoa & ".tmp"

            ArqNum = FreeFile6(0)

            FileOpen6(ArqNum, lArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            ' The path is set as the result as soon as the file is opened, before any bytes are
            ' written.
            FotoLer = lArquivo

            sBuffSize = 16384
            TamFoto = lRecordset("Foto").FieldSize


            ' The loop runs from 0 to the number of full chunks. For TamFoto=40000 that gives
            ' lCount=2 and auxSize=7232: offsets 0 and 16384 are read with 16384 bytes each, and
            ' offset 32768 is read with 7232 bytes, for 40000 in total.
            lCount = TamFoto \ sBuffSize
            auxSize = TamFoto Mod sBuffSize
            lBytesLidos = sBuffSize

            For lCount = 0 To lCount
                ' On the last pass only the remainder is read. If the size is an exact multiple of
                ' 16384, the remainder is 0 and the extra pass is skipped.
                If lCount = TamFoto \ sBuffSize Then
                    lBytesLidos = auxSize
                    If lBytesLidos = 0 Then Exit For
                End If

                buffer = lRecordset("Foto").GetChunk((lCount) * sBuffSize, lBytesLidos)
                FilePut6(ArqNum, buffer, -1, False, False)
            Next
            FileClose6(ArqNum)
            lRecordset.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds the first day of the month, moves one month ahead and steps back one day. For PMes=4
    ''' that goes 01/04 to 01/05 to 30/04, so it returns 30. It returns 0 after showing a message
    ''' when the date is invalid.
    ''' </summary>
    Function UltimoDiaMes(ByVal PMes As Short, ByVal Pano As Short) As Short
        Dim PData As String

        PData = "01/" & Format6(PMes, "00", 0, 0) & "/" & Pano

        UltimoDiaMes = 0
        If Not IsDate6(PData) Then
            supSMsgBox("Data inválida.", 16)
            Exit Function
        End If
        PData = DateAdd6("m", 1, PData)
        PData = DateAdd6("d", -1, PData)
        UltimoDiaMes = Day(PData)
    End Function

    ''' <summary>
    ''' Truncates to PDecimais places by cutting the formatted string after the decimal comma. Under
    ''' a comma-decimal culture, 1234.56789 becomes "1.234,56789000", the comma sits at position 6,
    ''' and Mid keeps 8 characters, giving "1.234,56", which is 1234.56.
    ''' </summary>
    Function TruncaDecimal(ByVal PValor As Object, Optional ByVal PDecimais As Object = 2) As Double

        'a conversao para string eh feita para preservar todas as casas
        'decimais, pois o CDBL faz o arredondamento para duas casas
        Dim lstr As String

        lstr = Format6(PValor, "#,##0.00000000", 0, 0)
        TruncaDecimal = CDbl(Mid$(lstr, 1, InStr(lstr, ",") + PDecimais))

    End Function

    ''' <summary>
    ''' Replaces database nulls with a default by kind. "V" gives 0 for null or empty, "D" gives
    ''' Null6 only for null, and "S" gives a single space for null or empty. Any other parTipo
    ''' returns the value unchanged.
    ''' </summary>
    Function TrataNulo(ByVal parDado As Object, Optional ByVal parTipo As String = "V") As Object
        TrataNulo = parDado
        Select Case parTipo
            Case "V" 'Valor  A BASE SO TEM SMALLMONEY
                If IsNull(parDado) OrElse parDado & "" = "" Then
                    TrataNulo = 0
                End If
            Case "D" 'Data
                If IsNull(parDado) Then
                    TrataNulo = Null6
                End If
            Case "S" 'String
                If IsNull(parDado) OrElse parDado & "" = "" Then
                    TrataNulo = " "
                End If
        End Select

    End Function

    ''' <summary>
    ''' Reads the user name from the UID entry of the chosen connection string. For
    ''' "...;UID=abc;PWD=..." the +4 skips "UID=" and the cut stops at the next ";", giving "abc".
    ''' </summary>
    Function TraduzUserOracle(ByVal Pdb As String) As String
        'Pdb - "GP" ou "GPG"

        Dim lUserOracle As String
        lUserOracle = "GPGcetil"

        If Pdb = "GP" Then
            lUserOracle = Mid$(glbDatabaseEmpresaODBC.Connect, InStr(glbDatabaseEmpresaODBC.Connect, "UID") + 4)
            lUserOracle = Mid$(lUserOracle, 1, InStr(lUserOracle, ";") - 1)
        Else
            lUserOracle = Mid$(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "UID") + 4)
            lUserOracle = Mid$(lUserOracle, 1, InStr(lUserOracle, ";") - 1)
        End If

        TraduzUserOracle = lUserOracle

    End Function

    ''' <summary>
    ''' Resolves the database or schema name for a company from the ODBC section of the INI file,
    ''' with GP plus the four-digit company code as the fallback.
    ''' </summary>
    Function TraduzBancoDadosINI(ByVal Empresa As Short, Optional ByVal parDB As String = "") As String
        'Empresa - codigo da empresa de Cd00nn para cd00000n

        Dim lRetorno As Short

        'unificação de contas no cliente, é feito um select direto no banco do cliente
        'em tablespaces diferentes, por conta disso, foi adicionado ao final do banco na seção ODBC.
        'este db corresponde a um tablespace diferente dentro do banco de dados Oracle.
        Dim lDefault As String = "GP" & Format6(Empresa, "0000", 0, 0)

        TraduzBancoDadosINI = lDefault

        Const totbuff As Short = 128
        Dim lbuffer As String = Space$(totbuff)
        Dim lUserOracle As String = ""

        Dim lParametro1, lSecao, Schema As String

        ' For "GPG" the raw ODBC Database value is returned as read, and it may be empty because
        ' the default passed is "".
        If parDB = "GPG" Then
            'irá pegar o banco Oracle
            lParametro1 = "ODBC"
            lSecao = "Database"
            Schema = ""
            ' GetPrivateProfileString returns the number of characters copied, so Left(lbuffer,
            ' lRetorno) strips the padding. Values longer than the 128-character buffer come back
            ' cut short.
            lRetorno = GetPrivateProfileString(lParametro1, lSecao, Schema, lbuffer, totbuff, glbCaminhoArquivoINI)
            TraduzBancoDadosINI = Strings.Left(lbuffer, lRetorno)
            Exit Function
        End If



        lParametro1 = "ODBC"
        lSecao = "GP" & Format6(Empresa, "0000", 0, 0)
        Schema = ""

        ' A key named after the company, such as GP0003, takes priority and is returned as
        ' written.
        lRetorno = GetPrivateProfileString(lParametro1, lSecao, Schema, lbuffer, totbuff, glbCaminhoArquivoINI)

        If Strings.Left(lbuffer, lRetorno) = "" Then
            TraduzBancoDadosINI = "GP" & Format6(Empresa, "0000", 0, 0)
        Else

            TraduzBancoDadosINI = Strings.Left(lbuffer, lRetorno)
            Exit Function
        End If

        lbuffer = Space$(totbuff)
        lParametro1 = "ODBC"
        lSecao = "DATABASE"
        Schema = ""

        ' Without a company key, the general DATABASE entry is uppercased and combined with the
        ' company prefix.
        lRetorno = GetPrivateProfileString(lParametro1, lSecao, Schema, lbuffer, totbuff, glbCaminhoArquivoINI)

        If Strings.Left(lbuffer, lRetorno) = "" Then
            TraduzBancoDadosINI = "GP" & Format6(Empresa, "0000", 0, 0)
            Exit Function
        Else
            If parDB = "GPG" Then
                lUserOracle = UCase(Left$(lbuffer, lRetorno))
                TraduzBancoDadosINI = lUserOracle
                Exit Function
            End If
            lUserOracle = Strings.UCase(Strings.Left(lbuffer, lRetorno))
            ' Exactly GPGCETIL gives just GP0003. A value without it, such as "X", gives GP0003X.
            ' A value starting with it, such as GPGCETIL_X, has the first 8 characters dropped,
            ' giving GP0003_X. If it appears elsewhere in the value, the prefix ends up applied
            ' twice.
            If lUserOracle = "GPGCETIL" Then
                TraduzBancoDadosINI = "GP" & Format6(Empresa, "0000", 0, 0)
            ElseIf InStr(lUserOracle, "GPGCETIL") = 0 Then
                'insere GP000N somente se não contiver GPGCETIL
                TraduzBancoDadosINI = "GP" & Format6(Empresa, "0000", 0, 0) & lUserOracle
            Else
                If InStr(lUserOracle, "GPGCETIL") = 1 Then
                    lUserOracle = Mid(lUserOracle, 9)
                Else
                    lUserOracle = "GP" & Format6(Empresa, "0000", 0, 0) & lUserOracle
                End If

                TraduzBancoDadosINI = "GP" & Format6(Empresa, "0000", 0, 0) & lUserOracle
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the PATH value from the DATABASE section of the INI file.
    ''' </summary>
    Function RetornaDiretorioGPG() As String

        'Retorna o path no INI para o sistema pegar o banco do GPG
        Dim lbuffer As String = Space$(128)
        Dim lRetorno As Short
        Dim lParametro1 As String
        Dim lSecao As String
        Dim lDef As String
        lParametro1 = "DATABASE"
        lSecao = "PATH"
        lDef = ""
        lRetorno = GetPrivateProfileString(lParametro1, lSecao, lDef, lbuffer, 128, glbCaminhoArquivoINI)
        ' When PATH is missing, glbPathDatabase is written to the ANEXAR key.
        ' WritePrivateProfileString returns a non-zero value on success, so only a failed write
        ' reaches the fallback line.
        If Left$(lbuffer, lRetorno) = "" Then
            lParametro1 = "DATABASE"
            lSecao = "ANEXAR"

            If WritePrivateProfileString(lParametro1, lSecao, glbPathDatabase, glbCaminhoArquivoINI) <> 1 Then

                RetornaDiretorioGPG = App6.Path

            End If
        End If
        RetornaDiretorioGPG = Left$(lbuffer, lRetorno)

    End Function

    ''' <summary>
    ''' Same INI lookup as RetornaDiretorioGPG, followed by a folder named after the four-digit
    ''' company code.
    ''' </summary>
    Function RetornaDiretorioEmpresa() As String

        'Retorna o path 
        Dim lbuffer As String = Space$(128)
        Dim lRetorno As Short
        Dim lParametro1 As String
        Dim lSecao As String
        Dim lDef As String
        lParametro1 = "DATABASE"
        lSecao = "PATH"
        lDef = ""
        lRetorno = GetPrivateProfileString(lParametro1, lSecao, lDef, lbuffer, 128, glbCaminhoArquivoINI)
        If Left$(lbuffer, lRetorno) = "" Then
            lParametro1 = "DATABASE"
            lSecao = "ANEXAR"

            If WritePrivateProfileString(lParametro1, lSecao, glbPathDatabase, glbCaminhoArquivoINI) <> 1 Then

                RetornaDiretorioEmpresa = App6.Path & "\" & Format6(glbCdEmpresa, "0000", 0, 0)

            End If
        End If
        ' A backslash is added only when the path lacks one. For example, "C:\Dados\" and company
        ' 7 give "C:\Dados\0007", while "C:\Dados" gives the same result.
        If Mid$(Left$(lbuffer, lRetorno), Len6(Left$(lbuffer, lRetorno))) = "\" Then
            RetornaDiretorioEmpresa = Left$(lbuffer, lRetorno) & Format6(glbCdEmpresa, "0000", 0, 0)
        Else
            RetornaDiretorioEmpresa = Left$(lbuffer, lRetorno) & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
        End If

    End Function

    ''' <summary>
    ''' PRetorno picks the column to return and PPesquisa picks the filter column from
    ''' PersonalizacaoVerba. "B" returns True when any row matches and False otherwise; the other
    ''' codes return the column value, or "" when nothing matches.
    ''' </summary>
    Function funVerbaPersonalizada(ByVal PPesquisa As String, ByVal PParametro As String, ByVal PRetorno As String)

        Dim lSQL As String
        Dim lRecordset As VBLibrary.DAORecordset
        Dim lCampo As String

        If PRetorno = "B" Then
            funVerbaPersonalizada = False
        Else
            funVerbaPersonalizada = ""
        End If


        Select Case PRetorno
            Case "P"
                lCampo = "CdPersonalizacao"
            Case "C"
                lCampo = "TpCategoria"
            Case "R"
                lCampo = "TpReferencia"
            Case "D"
                lCampo = "dsPersonalizacao"
            Case "V"
                lCampo = "cdVerba"
            Case "B"
                ' TOP 1 1 only tests whether a row exists, since the "B" case never reads a field.
                lCampo = "TOP 1 1"
        End Select

        lSQL = String.Format("Select {0} from PersonalizacaoVerba where ", lCampo)

        Select Case PPesquisa
            Case "P"
                ' Only the P and V filters go through Val. The C, R and D values are inserted as
                ' given, so a text value must already carry its own quotes.
                lSQL = lSQL + String.Format("cdPersonalizacao = {0}", Val(PParametro))
            Case "C"
                lSQL = lSQL + String.Format("tpCategoria = {0}", PParametro)
            Case "R"
                lSQL = lSQL + String.Format("tpReferencia = {0}", PParametro)
            Case "D"
                lSQL = lSQL + String.Format("DsPersonalizacao = {0}", PParametro)
            Case "V"
                lSQL = lSQL + String.Format("cdVerba = {0}", Val(PParametro))
        End Select
        ' If the query fails, the default set at the start (False or "") is returned.
        If supCreateRecordset(lSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma, lRecordset) <> -1 Then
            Exit Function
        End If
        If Not lRecordset.EOF Then
            Select Case PRetorno
                Case "P"
                    funVerbaPersonalizada = lRecordset("CdPersonalizacao").Value
                Case "C"
                    funVerbaPersonalizada = lRecordset("TpCategoria").Value
                Case "R"
                    funVerbaPersonalizada = lRecordset("TpReferencia").Value
                Case "D"
                    funVerbaPersonalizada = lRecordset("dsPersonalizacao").Value
                Case "V"
                    funVerbaPersonalizada = lRecordset("cdVerba").Value
                Case "B"
                    funVerbaPersonalizada = True
            End Select
        End If
        lRecordset.Close()

    End Function

    ''' <summary>
    ''' PDsConteudo holds one 33-character record per day. The first character is the day's status
    ''' and the 7 characters starting at offset 6 are its hours. The function returns the averaged
    ''' figure, two spaces, then a second figure, or " " when pNrDias is 0.
    ''' </summary>
    Function EscalaMensalSemanal(PDsConteudo As String, pNrDias As Short) As String

        ' reotorna [os dias trabalhados]  [as horas trabalhadas]
        Dim vEscala() As typEscala, X As Short, Y As Short, lqtd As Double, NrDias As Short
        Dim lDsConteudo As String, Retorna As String
        Dim lHsdia As String
        NrDias = pNrDias
        ' Preenche com os dias da semana 
        lDsConteudo = ""
        lHsdia = ""
        Retorna = ""
        EscalaMensalSemanal = " "
        If NrDias = 0 Then
            ReDim vEscala(0)
        Else
            ' The array gets NrDias+1 slots, of which only 0 to NrDias-1 are filled. Days past the
            ' end of the string keep their default values.
            ReDim Preserve vEscala(NrDias)
            lDsConteudo = PDsConteudo
            For X = 1 To NrDias
                ' For day X the record starts at X*33-32, so day 2 starts at 34 and its hours are
                ' read from position 39.
                If Mid(lDsConteudo, (X * 33) - 32, 33) <> "" Then
                    With vEscala(X - 1)
                        'Situação do dia
                        Select Case Mid(lDsConteudo, X * 33 - 32, 1)
                            Case "T"
                                .cdSituacao = "Trabalhado"
                            Case "R"
                                .cdSituacao = "Repouso"
                            Case "C"
                                .cdSituacao = "Compensado"
                            Case "N"
                                .cdSituacao = "Não Trabalhado"
                            Case Else
                                .cdSituacao = ""
                        End Select
                        ' Hs. (Dia)
                        .nrHorasDiurnas = Format6(Mid(lDsConteudo, X * 33 - 27, 7), "0.0000", 0, 0)
                    End With
                End If
            Next X


            ' "Carga Horária" (jornal de trabalho / 7 dias ) eh calculado 
            ' considerando somente os dias trabalhados.
            ' desconsidera os dias de repouso

            'Carga Horária (Semanal)
            lqtd = 0
            X = 0
            ' Only days whose status is not Repouso count, both for the hours sum and for the
            ' divisor X.
            For Y = 0 To pNrDias - 1
                If vEscala(Y).cdSituacao <> "Repouso" Then
                    lqtd = lqtd + vEscala(Y).nrHorasDiurnas
                    X = X + 1
                End If
            Next Y
            ' The first figure is the average over counted days times 30. With 7 days, 5 worked at
            ' 8 hours and 2 of rest, lqtd=40 and X=5, giving 240.00.
            lHsdia = Format6((lqtd / X) * 30, "##0.00", 0, 0)

            ' For a 7-day scale the second figure is the plain sum, 40.00 in the example. Other
            ' lengths divide the first figure by 5.
            If pNrDias <> 7 Then
                ' Carga Horária (Diário)
                Retorna = Format6(CDbl(lHsdia) / 5, "##0.00", 0, 0)
            Else
                ' Carga Horária (Diário)
                Retorna = Format6(lqtd, "##0.00", 0, 0)
            End If
            EscalaMensalSemanal = lHsdia & Space(2) & Retorna
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the named tablespace already exists or was just created, and 0 when either
    ''' query fails. An existing tablespace is left untouched.
    ''' </summary>
    Function CriaTableSpaceOracle(ByVal pUser As String, ByVal Plog As Boolean) As Short
        ' Verifica se o table space ja existe
        ' caso positivo o deleta e o recria,
        ' senaum cria o table space de acordo com o tamanho padrao

        CriaTableSpaceOracle = 0

        glbSQL = "select * from V$tablespace WHERE NAME = '" & pUser & "'"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma) <> -1 Then
            Exit Function
        End If
        ' The existence check is read through the shared glbSnapShot filled by the query above,
        ' which is why glbSnapShot is closed on both exit paths.
        If glbSnapShot.EOF Then
            If Plog Then
                ' Plog False adds NOLOGGING; otherwise the statements are identical.
                glbSQL = "CREATE TABLESPACE " & pUser & " DATAFILE '" & pUser & ".ORA'" & " SIZE 50000K REUSE AUTOEXTEND ON NEXT 1024K"
            Else
                glbSQL = "CREATE TABLESPACE " & pUser & " DATAFILE '" & pUser & ".ORA'" & " SIZE 50000K REUSE AUTOEXTEND ON NEXT 1024K NOLOGGING"
            End If

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.cdExecuteDirect, glbPlataforma) <> -1 Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If

        glbSnapShot.Close()

        CriaTableSpaceOracle = -1

    End Function

    ''' <summary>
    ''' Title-cases text: a letter is uppercased only when it follows a space, '.' or '/', or starts
    ''' the text. For example, "JOAO DA SILVA" becomes "Joao da Silva". Separators are copied as
    ''' they are, and empty input returns " ".
    ''' </summary>
    Function Converte_Texto(ByVal Ptexto As String) As String
        Dim lAuxOld, lTexto, lAux As String
        Dim X As Short
        Dim lMaiuscula As Short


        lTexto = Trim(Ptexto)
        lAux = ""
        lAuxOld = ""
        lMaiuscula = -1
        For X = 1 To Len6(lTexto)
            lAuxOld = Mid$(lTexto, X, 1)
            If lAuxOld = " " Or lAuxOld = "." Or lAuxOld = "/" Then
                ' At " DO ", " DA ", " DOS ", " DAS ", " DE " or " E " the flag is not set again,
                ' so the connector word that follows stays lowercase.
                If Mid$(UCase$(lTexto), X, 5) = " DOS " Or Mid$(UCase$(lTexto), X, 4) = " DO " Or Mid$(UCase$(lTexto), X, 5) = " DAS " Or Mid$(UCase$(lTexto), X, 4) = " DA " Or Mid$(UCase$(lTexto), X, 4) = " DE " Or Mid$(UCase$(lTexto), X, 3) = " E " Then
                Else
                    lMaiuscula = -1
                End If
            Else
                If lMaiuscula Then
                    lAuxOld = UCase$(lAuxOld)
                Else
                    lAuxOld = LCase$(lAuxOld)
                End If
                lMaiuscula = 0
            End If

            lAux = lAux & lAuxOld
        Next X

        If lAux <> "" Then
            Converte_Texto = lAux
        Else
            Converte_Texto = " "
        End If

    End Function

    ''' <summary>
    ''' Expects dd/mm/yyyy, with the month at positions 4-5 and the year at 7-10.
    ''' </summary>
    Function CalculaNrDiasMes(ByVal PData As String) As Short

        ' Verifica mes (fev) e o ano (bissexto) 
        Dim Pmes As Short

        Pmes = CShort(Mid$(PData, 4, 2))

        Select Case Pmes
            Case 1, 3, 5, 7, 8, 10, 12
                CalculaNrDiasMes = 31
            Case 4, 6, 9, 11
                CalculaNrDiasMes = 30
            Case Else 'Ano bissexto
                ' February, or any month value not listed above, is tested by checking whether day
                ' 29 of that month and year is a valid date. For example, "15/02/2024" gives 29
                ' because 29/2/2024 is valid.
                If Not IsDate6("29/" & Pmes & "/" & Mid$(PData, 7, 4)) Then
                    'se for Fev. entao podemos ter 28 ou 29 dias
                    CalculaNrDiasMes = 28
                Else
                    CalculaNrDiasMes = 29
                End If
        End Select


    End Function

    ''' <summary>
    ''' Funcao que retorna o campo [cdOrganograma] da tabela [Empresa] referente
    ''' o organograma principal.
    ''' </summary>
    Function BuscaOrganogramaPrincipal() As Object

        Dim lRecordset As VBLibrary.DAORecordset

        ' Only the first row of Empresa is read. The result is "" when the query fails or the
        ' table is empty.
        glbSQL = "Select * from Empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma, lRecordset) <> -1 Then
            BuscaOrganogramaPrincipal = ""
            Exit Function
        End If
        If lRecordset.RecordCount = 0 Then
            BuscaOrganogramaPrincipal = ""
            lRecordset.Close()
            Exit Function
        End If
        BuscaOrganogramaPrincipal = lRecordset("cdOrganograma").Value

        lRecordset.Close()

    End Function

    Function BuscaOrganogramaPrincipal(ByVal nmFisico As String) As Object

        Dim lRecordset As VBLibrary.DAORecordset

        ' Same lookup as the overload above, but through the database named by nmFisico using the
        ' three-part name nmFisico.dbo.Empresa.
        glbSQL = "Select * from " & nmFisico & ".dbo.Empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma, lRecordset) <> -1 Then
            BuscaOrganogramaPrincipal = ""
            Exit Function
        End If
        If lRecordset.RecordCount = 0 Then
            BuscaOrganogramaPrincipal = ""
            lRecordset.Close()
            Exit Function
        End If
        BuscaOrganogramaPrincipal = lRecordset("cdOrganograma").Value

        lRecordset.Close()

    End Function

    ''' <summary>
    ''' Returns one Funcionario column for a registration number and contract pair, or String.Empty
    ''' when no row matches.
    ''' </summary>
    Function BuscaInformacaoFuncionario(matricula As String, contrato As String, campo As String) As String

        Dim Rst_Logger As VBLibrary.DAORecordset

        Try
            ' matricula and contrato are quoted through LiteralTexto. campo is inserted as given
            ' and is also the field name read back.
            funConsultaSQLEx($"
    SELECT
        {campo}
    FROM Funcionario
    WHERE CdMatricula = {LiteralTexto(matricula)}
      AND SqContrato = {LiteralTexto(contrato)}", 512, glbDatabaseEmpresaODBC, Rst_Logger)

            If Not Rst_Logger.EOF Then
                ' Appending "" turns a null column value into an empty string.
                Return Rst_Logger.Fields(campo).Value & ""
            Else
                Return String.Empty
            End If
        Finally
            Rst_Logger.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Looks up the descriptive column of a row whose key equals Val(parCodigo). condicaoAdicional
    ''' is appended after a space, so it must begin with its own operator, such as AND. A null or
    ''' missing value returns "".
    ''' </summary>
    Function BuscaDescricao(ByVal parTabela As String, ByVal parCodigo As String, ByVal parCampoChave As String, ByVal parCampoDescricao As String, Optional condicaoAdicional As String = "") As String

        Dim lSQL As String
        Dim lRst As VBLibrary.DAORecordset

        BuscaDescricao = ""
        lSQL = "select " & parCampoDescricao & " from " & parTabela & " WITH(NOLOCK) where " & parCampoChave & " = " & Val(parCodigo) & " " & condicaoAdicional
        If supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cdOpenSnapshot, glbPlataforma, lRst) = -1 Then
            If Not lRst.EOF Then
                If Not IsNull(lRst(parCampoDescricao).Value) Then
                    BuscaDescricao = lRst(parCampoDescricao).Value
                End If
            End If

            lRst.Close()
        End If

    End Function

    ''' <summary>
    ''' Fills the mask's Description and its Tag (with the row Id) from the row whose key equals the
    ''' mask text, and clears both when nothing matches.
    ''' </summary>
    Public Sub BuscarDescricaoEId(suMask As SUControls.SUMask, tabela As String, campoChave As String, campoDescricao As String)

        Dim Rst_TemporarioDescricao As VBLibrary.DAORecordset

        Try
            funConsultaSQLEx($"
SELECT
    Id,
    {campoDescricao}
FROM {tabela}
WHERE {campoChave} = {LiteralTexto(suMask.Text)}", 512, glbDatabaseEmpresaODBC, Rst_TemporarioDescricao)

            If Not Rst_TemporarioDescricao.EOF Then
                suMask.Description = Rst_TemporarioDescricao(campoDescricao).Value
                suMask.Tag = Rst_TemporarioDescricao("Id").Value
            Else
                suMask.Description = String.Empty
                suMask.Tag = String.Empty
            End If
        Finally
            Rst_TemporarioDescricao.FecharRecordSet()
        End Try

    End Sub

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any inner quote, so d'agua becomes 'd''agua'.
    ''' Nothing becomes ''.
    ''' </summary>
    Private Function LiteralTexto(ByVal valor As String) As String
        Return "'" & (valor & "").Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Moves the day back one step at a time until the date is valid, so 31/04 becomes 30/04.
    ''' </summary>
    Function AchaDataValida(ByVal PData As String) As String

        ' Achar uma data valida jogando o dia para tras ex: mes de 31 dias
        ' o 31 - 1 = 30 depois 30 - 1 , ate achar uma data valida
        Dim ltmp As String = Format6(PData, "dd/mm/yyyy", 0, 0)


        Do Until IsDate6(ltmp)
            ' Only the two-digit day is rebuilt; Mid$(ltmp, 3, 8) keeps the /mm/yyyy part
            ' unchanged.
            ltmp = Format6(Val(Mid(ltmp, 1, 2)) - 1, "00", 0, 0) & Mid$(ltmp, 3, 8)
        Loop
        AchaDataValida = ltmp

    End Function

#End Region

End Module
