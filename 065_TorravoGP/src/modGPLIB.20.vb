' Keeps the SEFIP tables in the company database up to date and provides small helpers for text
' cleanup, system paths, splitting combo values and checking salary validity dates. The methods
' share global state: glbSQL holds each statement as it is built, supCreateRecordset runs it, and
' after a successful query the rows are read from glbSnapShot and closed by the same method.
' AtualizaSEFIPTabelas follows one pattern per table: ask AuditaBaseDados_AuditaDB about the table
' or column, and only when it returns False create the table or column, fill it, and then add the
' primary key. Other inputs come from globals such as glbParametro, glbItemSelect, glbDtRef and
' glbCdEmpresa, which the callers must set first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns True only when every call wrapped in "If Not ... Then Exit Function" succeeds. The
    ''' first such failure leaves the False set below and skips all later tables. Calls whose
    ''' Boolean result is not tested do not change the result.
    ''' </summary>
    Private Function AtualizaSEFIPTabelas() As Boolean

        AtualizaSEFIPTabelas = False

        'cria a tabela SEFIPEmpresaAgrupadaHistorico
        If Not AuditaBaseDados_AuditaDB("GP", "SEFIPEmpresaAgrupadaHistorico", " ", " ", 0) Then
            ' Runs only when AuditaBaseDados_AuditaDB returns False for this table name, so tables
            ' it reports are left untouched on later runs.
            glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadaHistorico ("
            glbSQL &= "dtCompetencia DATETIME NOT NULL,"
            glbSQL &= "cdEmpresa SMALLINT NOT NULL,"
            glbSQL &= "inAgrupadora SMALLINT)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            ' The key is added as a separate statement after the CREATE. Keying on dtCompetencia
            ' plus cdEmpresa allows one row per company in each competence.
            glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadaHistorico WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_SEFIPEmpresaAgrupadaHistorico PRIMARY KEY CLUSTERED"
            glbSQL &= "(dtCompetencia,cdEmpresa)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        End If

        ' Follows the same create-then-key pattern, with a single-column key so each cdEmpresa
        ' appears at most once.
        If Not AuditaBaseDados_AuditaDB("GP", "SEFIPEmpresaAgrupada", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SEFIPEmpresaAgrupada ("
            glbSQL &= "cdEmpresa SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            glbSQL = "ALTER TABLE SEFIPEmpresaAgrupada WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_SEFIPEmpresaAgrupada PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdEmpresa)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        End If

        'cria a tabela SEFIPEmpresaAgrupadora
        If Not AuditaBaseDados_AuditaDB("GP", "SEFIPEmpresaAgrupadora", " ", " ", 0) Then
            ' Follows the same pattern again, keyed on cdEmpresaAgrupadora alone.
            glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadora ("
            glbSQL &= "cdEmpresaAgrupadora SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadora WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_SEFIPEmpresaAgrupadora PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdEmpresaAgrupadora)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        End If

        'Incluir no DICionário - Tabela :SEFIPMovimento:  cdEmpresa   SMALLINT
        If Not AuditaBaseDados_AuditaDB("GP", "SEFIPMovimento", "cdEmpresa", " ", 0) Then
            ' Lists the objects whose parent is SEFIPMovimento, because its existing constraints
            ' must be dropped before the key can be rebuilt with cdEmpresa in it.
            glbSQL = "SELECT *"
            glbSQL &= " from sysobjects"
            glbSQL &= " WHERE parent_obj in"
            glbSQL &= " (Select sysindexes.id"
            glbSQL &= " from sysindexes, sysobjects"
            glbSQL &= " where sysobjects.id = sysindexes.id"
            glbSQL &= " and sysobjects.name = 'SEFIPMovimento')"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then
                ' If no child objects were found, the snapshot is closed and the code falls back
                ' to the table's sysindexes rows. It then tries to drop a constraint under each
                ' index name.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    glbSQL = "Select sysindexes.*"
                    glbSQL &= " from sysindexes, sysobjects"
                    glbSQL &= " where sysobjects.id = sysindexes.id"
                    glbSQL &= " and sysobjects.name = 'SEFIPMovimento'"
                    If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then

                        While Not glbSnapShot.EOF
                            glbSQL = "ALTER TABLE SEFIPMovimento "
                            glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                            ' The result is not checked, so a name that cannot be dropped does not
                            ' stop the loop or the function.
                            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
                            glbSnapShot.MoveNext()
                        End While
                    End If
                Else
                    While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE SEFIPMovimento "
                        glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                        glbSnapShot.MoveNext()
                    End While
                End If
                ' Closes whichever snapshot the branch above left open, before the column is
                ' added.
                glbSnapShot.Close()
            End If

            glbSQL = "ALTER TABLE SEFIPMovimento ADD COLUMN cdEmpresa INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            'atualiza o campo cdEmpresa da tabela SEFIPMovimento
            glbSQL = "UPDATE SEFIPMovimento SET cdEmpresa = 0"
            ' Every existing row is first set to 0.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            ' Rows of any tpRegistro other than 0 or 90 then get the current company. For example,
            ' with glbCdEmpresa = 5, a row with tpRegistro 30 becomes 5, while rows with
            ' tpRegistro 0 or 90 keep 0.
            glbSQL = "UPDATE SEFIPMovimento SET cdEmpresa = " & CStr(glbCdEmpresa)
            glbSQL &= " WHERE tpRegistro NOT IN(0,90)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            ' The key is rebuilt only after cdEmpresa is filled. Placing cdEmpresa right after
            ' dtCompetencia keeps rows of different companies in the same competence distinct.
            glbSQL = "ALTER TABLE SEFIPMovimento WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_SEFIPMovimento PRIMARY KEY CLUSTERED"
            glbSQL &= "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

        End If

        'Incluir no DICionário - Tabela :SEFIPHistorico:  cdEmpresa   SMALLINT
        If Not AuditaBaseDados_AuditaDB("GP", "SEFIPHistorico", "cdEmpresa", " ", 0) Then
            ' Repeats the SEFIPMovimento sequence for SEFIPHistorico: drop the constraints, add
            ' cdEmpresa, fill it, then rebuild the key.
            glbSQL = "SELECT *"
            glbSQL &= " from sysobjects"
            glbSQL &= " WHERE parent_obj in"
            glbSQL &= " (Select sysindexes.id"
            glbSQL &= " from sysindexes, sysobjects"
            glbSQL &= " where sysobjects.id = sysindexes.id"
            glbSQL &= " and sysobjects.name = 'SEFIPHistorico')"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    glbSQL = "Select sysindexes.*"
                    glbSQL &= " from sysindexes, sysobjects"
                    glbSQL &= " where sysobjects.id = sysindexes.id"
                    glbSQL &= " and sysobjects.name = 'SEFIPHistorico'"
                    If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then

                        While Not glbSnapShot.EOF
                            glbSQL = "ALTER TABLE SEFIPHistorico "
                            glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                            glbSnapShot.MoveNext()
                        End While
                    End If
                Else
                    While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE SEFIPHistorico "
                        glbSQL &= "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                        glbSnapShot.MoveNext()
                    End While
                End If
                glbSnapShot.Close()
            End If

            'ADDD os campos cdEmpresa na tabela SEFIPHistorico 
            glbSQL = "ALTER TABLE SEFIPHistorico ADD cdEmpresa SMALLINT NOT NULL DEFAULT 0"
            ' NOT NULL DEFAULT 0 gives existing rows 0 as soon as the column is added.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            'atualiza o campo cdEmpresa da tabela SEFIPHistorico
            glbSQL = "UPDATE SEFIPHistorico SET cdEmpresa = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            ' Uses the same split as SEFIPMovimento: types 0 and 90 stay 0, and all other types
            ' get glbCdEmpresa.
            glbSQL = "UPDATE SEFIPHistorico SET cdEmpresa = " & CStr(glbCdEmpresa)
            glbSQL &= " WHERE tpRegistro NOT IN(0,90)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

            glbSQL = "ALTER TABLE SEFIPHistorico WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_SEFIPHistorico PRIMARY KEY CLUSTERED"
            glbSQL &= "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            glbSQL &= " ON [PRIMARY]"
            ' This result is not tested, so the function still reaches True if this key cannot be
            ' added.
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        End If

        ' Reached only after every tested step has succeeded, including when all tables and
        ' columns were already reported present.
        AtualizaSEFIPTabelas = True

    End Function


    ''' <summary>
    ''' Cleans the global glbParametro in place, using Tira_Enter.
    ''' </summary>
    Public Sub TiraEnter()

        glbParametro = Tira_Enter(glbParametro)

    End Sub
    Public Function Tira_Enter(ByVal parValue As String) As String

        '..........................................................................................................
        ' Finalidade  : Tira Enter do ValueTextParametro
        ' Parametros  : Value = Texto/Conteudo do textParametro
        ' Retorno     : Texto/Conteudo sem Enter
        '..........................................................................................................

        parValue = Replace(parValue, vbCr, " ")
        ' Each character is replaced on its own, so the string keeps its length. A CR LF pair
        ' becomes two spaces, so "a" & vbCrLf & "b" gives "a  b".
        parValue = Replace(parValue, vbLf, " ")
        parValue = Replace(parValue, vbBack, " ")
        parValue = Replace(parValue, vbTab, " ")

        Tira_Enter = parValue

    End Function
    ''' <summary>
    ''' Maps each accented character to a plain letter by position and keeps its case, so "Ação"
    ''' becomes "Acao" and "É" becomes "E". Characters not listed, such as digits, pass through
    ''' unchanged.
    ''' </summary>
    Public Function RetiraAcentuacao(ByVal parCadeia As String) As String

        'Retira diversas acentuação
        '<input> Texto Com Acentuação
        '<output> Texto Sem Acentuação, Letras Maiúsculas e Minúsculas separadas

        Dim acentos As String = "áàâäãÁÀÂÄÃéèêëÉÈÊËíìîïÍÌÎÏóòôöõÓÒÔÖÕúùûüÚÙÛÜýÿÝçÇñÑºª"
        ' Both strings have 53 characters, and position i in acentos maps to position i in
        ' sem_acento. Adding a character to one string means adding its partner at the same place
        ' in the other.
        Dim sem_acento As String = "aaaaaAAAAAeeeeEEEEiiiiIIIIoooooOOOOOuuuuUUUUyyYcCnNoa"

        Dim x As StringBuilder

        x = New StringBuilder(parCadeia)

        Dim y As Integer = acentos.Length - 1

        For i = 0 To y
            ' StringBuilder.Replace changes every occurrence of the character in one call, so one
            ' pass over the table is enough.
            x.Replace(acentos(i), sem_acento(i))
        Next

        RetiraAcentuacao = x.ToString()

    End Function

    ''' <summary>
    ''' Works on glbDatabase, not the company database. When the audit returns False, it creates the
    ''' VB6 table and seeds it with today's date. The results of both statements are ignored.
    ''' </summary>
    Public Sub CriaTabelaControleVB6()

        'Tabela de Controle de VBs no Exe
        If Not AuditaBaseDados_AuditaDB("GPG", "VB6", "", "", 0) Then
            glbSQL = "CREATE TABLE VB6 ("
            glbSQL &= "dtVB6 DATE)"
            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)
            ' The date is written as a #mm/dd/yyyy# literal, the same delimiter style used in
            ' VerificaDataValidadeFaixaFixo.
            glbSQL = "Insert Into VB6 (dtVB6) values (#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"
            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma)
        End If

    End Sub

    ''' <summary>
    ''' Passes a 250-space buffer to the Windows GetSystemDirectory call and cuts it to the
    ''' character count that call returns. A return of 0 on failure therefore yields an empty
    ''' string.
    ''' </summary>
    Public Function DiretorioSystem() As String

        'Variável para armazenar o retorno da função
        Dim Retorno As Integer

        Dim sSystem As String

        sSystem = VB.Space(250)

        Retorno = GetSystemDirectory(sSystem, VBLibrary.VB6Methods.Len6(sSystem))

        sSystem = VB.Left(sSystem, Retorno)

        Return sSystem

    End Function

    ''' <summary>
    ''' The body also calls GetSystemDirectory, so this returns exactly the same text as
    ''' DiretorioSystem.
    ''' </summary>
    Public Function DiretorioWindows() As String

        'Variável para armazenar o retorno da função
        Dim Retorno As Integer

        Dim sSystem As String

        sSystem = VB.Space(250)

        Retorno = GetSystemDirectory(sSystem, VBLibrary.VB6Methods.Len6(sSystem))

        sSystem = VB.Left(sSystem, Retorno)

        Return sSystem

    End Function


    ''' <summary>
    ''' Consumes glbItemSelect one piece at a time. It returns the text before the first separator
    ''' and keeps what follows it. With glbItemSelect = "A;B;C" and ";", it returns "A" and leaves
    ''' "B;C". Right drops only the separator's first character, so longer separators leave the rest
    ''' of their characters in the remainder. With no separator, the whole value is returned and
    ''' glbItemSelect stays as it was. With an empty glbItemSelect, nothing is assigned and Nothing
    ''' is returned.
    ''' </summary>
    Public Function FunRetiraRetorno(ByVal PSeparador As String) As String

        '----------------------------------------------------------------------------------------------------------
        ' Funcao      : Retira o Separador e Retorna o Valor Correto do Combo
        ' Parametros  : Separador
        ' Retorno     : Nome Correto
        '----------------------------------------------------------------------------------------------------------

        Try

            If glbItemSelect <> "" Then
                If InStr(glbItemSelect, PSeparador) > 0 Then
                    FunRetiraRetorno = Left(glbItemSelect, InStr(glbItemSelect, PSeparador) - 1)
                    glbItemSelect = Right(glbItemSelect, VBLibrary.VB6Methods.Len6(glbItemSelect) - InStr(glbItemSelect, PSeparador))
                Else
                    FunRetiraRetorno = glbItemSelect
                End If
            End If

        Catch ex As Exception
            ' On an error the translated message is shown, and the function returns whatever value
            ' it had so far.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object. It is True only when the query finds a
    ''' row and Nothing in every other case, including the early exits.
    ''' </summary>
    Public Function VerificaDataValidadeFaixaFixo(ByVal pcdMatricula As String, _
                                                  ByVal pSqContrato As String, _
                                                  ByVal PDataValidade As String, _
                                                  ByVal PTipo As String)

        ' Stops for an invalid date, a date on day 1, or a month before the reference month. The
        ' "yyyy/mm" strings compare in date order, so a validity of 15/03/2024 against glbDtRef
        ' 01/04/2024 compares "2024/03" < "2024/04" and exits.
        If VB6Methods.IsDate6(PDataValidade) Then
            If Day(PDataValidade) = 1 Or VB6Methods.Format6(PDataValidade, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then Exit Function
        Else
            Exit Function
        End If

        ' Looks for the contract when it is active in the reference month and its salary history
        ' for the validity month still matches the employee's current cargo, level and function,
        ' counting non-simulated rows only.
        glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato "
        glbSQL &= " from  Funcionario, HistoricoSalarial"
        glbSQL = glbSQL & " where Funcionario.cdMatricula =" & Val(pcdMatricula)
        glbSQL = glbSQL & " and Funcionario.sqContrato =" & Val(pSqContrato)
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        ' Adds one month, then subtracts one day. When glbDtRef is the first of a month this gives
        ' that month's last day, so 01/02/2024 yields 29/02/2024.
        glbSQL = glbSQL & " and dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " and HistoricoSalarial.cdMatricula = Funcionario.cdMatricula"
        glbSQL &= " and HistoricoSalarial.sqContrato = Funcionario.sqContrato"
        ' Builds the first day of the validity month, so a validity of 15/03/2024 becomes
        ' 01/03/2024 and is written as #03/01/2024#.
        glbSQL = glbSQL & " and HistoricoSalarial.dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PDataValidade, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " and HistoricoSalarial.cdCargo = Funcionario.cdCargo"
        glbSQL &= " and HistoricoSalarial.nrNivelCargo = Funcionario.nrNivelCargo"
        glbSQL &= " and HistoricoSalarial.cdFuncaoCargo = Funcionario.cdFuncaoCargo"
        glbSQL &= " and HistoricoSalarial.inSimulado = 0"
        ' "M" checks dtValidade, and any other PTipo checks dtInicioValidadeSalario. Either way
        ' the date must fall in the same month and year as PDataValidade, on a day other than 1.
        If PTipo = "M" Then
            glbSQL = glbSQL & " and month(dtValidade) =" & Month(PDataValidade)
            glbSQL = glbSQL & " and year(dtValidade) =" & Year(PDataValidade)
            glbSQL &= " and day(dtValidade) <> 1"
        Else
            glbSQL = glbSQL & " and month(dtInicioValidadeSalario) =" & Month(PDataValidade)
            glbSQL = glbSQL & " and year(dtInicioValidadeSalario) =" & Year(PDataValidade)
            glbSQL &= " and day(dtInicioValidadeSalario) <> 1"
        End If

        ' If the query fails, the function exits and returns Nothing.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then Exit Function

        ' A single matching row is enough to return True.
        If Not glbSnapShot.EOF Then
            VerificaDataValidadeFaixaFixo = True
        End If

        glbSnapShot.Close()

    End Function


End Module
