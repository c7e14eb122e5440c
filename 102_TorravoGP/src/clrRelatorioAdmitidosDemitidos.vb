' Opens one company's database and gathers the branch, registration and address data that the
' other routines here read from that connection. Abre_EmpresaCaged finds the database, opens
' glbDatabaseEmpresaODBC and checks it against the running process by version number and payroll
' date, then fills locFilial with the branches to list. The Busca* functions then query the same
' connection for a job title's codes, a schedule's content, a branch's registration number, and
' its address and phone. Abre_EmpresaCaged must therefore run first. Results come back as return
' values, and also through class fields and glbItemSelect.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.eSocial.Model

Partial Public Class clrRelatorioAdmitidosDemitidos
    Inherits SULibrary.SUControlador

    Dim snpInstalacaoCaged As DAORecordset '' DAO
    Private locCdEmpresa As Short
    ''' <summary>
    ''' Rows of branch code, name and formatted registration number, filled by Abre_EmpresaCaged.
    ''' Slot 0 is left empty, so readers start at index 1.
    ''' </summary>
    Private locEmpresas() As typQualquer
    Private LocProcessoOk As Short
    Private LocDescricaoCaged() As String
    Private locFilial() As typQualquer
    Private locMsg As String
    Private LocTotDemitidos() As typQualquer
    Private LocNomeTabela As String
    Private LocTotAdmitidos() As typQualquer
    Private LocCaged() As typQualquer
    Private LocMascara As String
    Private LocTamanhoMascara As Short
    Private LocEndereco As String
    Private LocBairro As String
    Private LocCep As String
    Private locUF As String
    Private LocCidade As String
    Private LocDDD As String
    Private LocFone As String
    Private locNmEmpresa As String
    ''' <summary>
    ''' Registration number set by BuscaDadosEmpresa, prefixed with the registration type and "@"
    ''' (for example "2@..."). If the type is outside 1 to 4, the value from the previous call is
    ''' kept.
    ''' </summary>
    Private locInscricao As String
    Private LocCdAtividade As Integer
    Private LocAdmissoes() As Short
    Private LocDemissoes() As Short

    Private locprivez As Short

    Private loccdInstrucao As Short
    Private locTipoEmpresa As Short
    Private locSqlSalario As String
    Private locVerbaSalario() As typQualquer
    Private locvlSalario As Double
    Private locValor As Double
    Private x As Short


    ''' <summary>
    ''' Returns a message only when the version check or the payroll-date check fails. Every other
    ''' exit, including a missing database, a failed connection and success, returns an empty
    ''' string, and success also leaves locFilial filled.
    ''' </summary>
    Private Function Abre_EmpresaCaged(ByVal PEmpresa, ByVal PFilial) As String

        Abre_EmpresaCaged = ""

        Err.Number = 0
        ' From here on, runtime errors are skipped instead of raised, so a failing step falls
        ' through to the next line.
        On Error Resume Next

        ' The folder is built from locCdEmpresa, not PEmpresa. A slash is added only if the base
        ' path lacks one; for example, base "C:\Dados" and company 7 give "C:\Dados\0007".
        ChDir(glbPathDatabase & IIf(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
        glbItemSelect = TraduzBancoDadosINI(PEmpresa, "")

        Dim snpEmpresa As DAORecordset '' DAO
        Dim snpFilial As DAORecordset '' DAO

        ' Looks the translated database name up in the server catalog. Single quotes are doubled
        ' so that a name containing one still forms valid SQL.
        If Not supCreateRecordset("Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao_Foward, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbDataBaseEmpresa.Close()
            Exit Function
        End If

        glbSnapShot.Close()

        If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glbDatabaseEmpresaODBC) = False Then Exit Function

        ' A query timeout of 0 means queries on this connection never time out, which suits long
        ' report queries.
        glbDatabaseEmpresaODBC.QueryTimeout = 0

        If RetornaVersao() <> 5220100 Then
            Abre_EmpresaCaged = "Versão Empresa <> Empresa Geração"
            Exit Function
        End If

        ' The company's payroll date must equal glbDtRef. Otherwise the branches would come from a
        ' different period than the one being processed.
        If Not supCreateRecordset("SELECT TOP 1 DtFolha FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao_Foward, glbPlataforma, _
                  snpEmpresa) Then Exit Function


        If snpEmpresa("dtFolha").Value <> glbDtRef Then
            Abre_EmpresaCaged = "Data de Competência não é igual"
            snpEmpresa.Close()
            Exit Function
        End If

        snpEmpresa.Close()

        ' Lists the branches that have an InstalacaoCaged row. Empresa and InstalacaoBiro are
        ' joined without conditions, so each branch repeats once per row in those tables.
        If Not supCreateRecordset("SELECT Filial.Cdfilial as CdfilialFilial, Filial.NmFilial, Filial.TpInscricao, " & _
           "Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial " & _
           "FROM Empresa, InstalacaoBiro, InstalacaoCaged, Filial" & _
           " WHERE Filial.cdFilial = InstalacaoCaged.cdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
            snpFilial) Then Exit Function

        ' If no branch has an InstalacaoCaged row, falls back to the branch whose code is stored
        ' on the Empresa row.
        If snpFilial.EOF Then
            snpFilial.Close()
            If Not supCreateRecordset("SELECT Filial.Cdfilial as CdfilialFilial, Filial.NmFilial, Filial.TpInscricao, " & _
               "Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial " & _
               " from Empresa, InstalacaoBiro, Filial" & _
               " where Filial.cdFilial = Empresa.cdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
               snpFilial) Then Exit Function
        End If

        ReDim locFilial(0)
        Do While Not snpFilial.EOF

            ' Grows the array by one before each write, so the new branch always lands at the
            ' current upper bound.
            ReDim Preserve locFilial(UBound6(locFilial, 1) + 1)
            locFilial(UBound6(locFilial, 1)).campo1 = Format6(snpFilial("CdFilialFilial").Value, "000")
            locFilial(UBound6(locFilial, 1)).campo2 = snpFilial("NmFilial").Value
            ' Type 1 joins the first ten characters of the formatted company number, a slash and
            ' the branch suffix. Type 4 uses a dotted mask with a check pair. Any other type
            ' prints the raw digits.
            If snpFilial("tpInscricao").Value = 1 Then
                locFilial(UBound6(locFilial, 1)).campo3 = Mid(Format6(snpFilial("NrInscricaoEmpresa").Value, "00,000,000"), 1, 10) & _
                "/" & Format6(snpFilial("NrInscricaoFilial").Value, "0000-00")
            ElseIf snpFilial("tpInscricao").Value = 4 Then
                locFilial(UBound6(locFilial, 1)).campo3 = Format6(snpFilial("NrInscricaoEmpresa").Value, "###,###,###-##")
            Else
                locFilial(UBound6(locFilial, 1)).campo3 = Format6(snpFilial("NrInscricaoEmpresa").Value, "###########")
            End If
            snpFilial.MoveNext()
        Loop

        snpFilial.Close()

    End Function

    ''' <summary>
    ''' Returns the title's cdCboCargo, or 0 when the query fails or the title does not exist. Only
    ''' that column of the four selected is used.
    ''' </summary>
    Private Function BuscaCBOEmpresa(ByVal pCargo) As Double

        Dim Sql As String

        Sql = "select CdGrupoCboCargo, CdCboCargo, CdGrupoCboCargo94, CdCboCargo94 " & _
              "from Cargo where cdCargo = " & pCargo

        BuscaCBOEmpresa = 0

        Dim snpCBO As DAORecordset
        ' Not turns a successful True into False, which equals 0, so the block runs only when the
        ' recordset was created.
        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
            snpCBO)) = 0 Then

            If Not snpCBO.EOF Then
                BuscaCBOEmpresa = snpCBO("cdCboCargo").Value
            End If

            snpCBO.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the schedule's dsConteudo, or a single space when the query fails or no schedule
    ''' matches.
    ''' </summary>
    Private Function BuscaConteudo(ByVal PEscala) As String
        Dim Sql As String
        Dim Dado As String
        Dim snpAux As DAORecordset '' DAO
        Sql = "select dsConteudo " & _
                "from Escala " & _
              "where cdEscala = " & PEscala

        Dado = " "

        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
                    snpAux)) = 0 Then
            If Not snpAux.EOF Then
                Dado = snpAux("DsConteudo").Value
            End If
            snpAux.Close()
        End If

        BuscaConteudo = Dado

    End Function

    ''' <summary>
    ''' Fills the phone, state, city, branch name, registration, activity and address fields for one
    ''' branch. It does not return a value, so callers read the Loc* fields afterwards. If an
    ''' address query fails, the fields set before it stay filled and the rest keep their earlier
    ''' values.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(ByVal PFilial)
        Dim Sql As String
        Dim Filtro As String
        Dim snpAux As DAORecordset '' DAO
        Sql = "select Empresa.NrInscricao as NrInscricaoEmpresa, " & _
              "Filial.NrInscricao as NrInscricaoFilial, " & _
              "Empresa.TpInscricao, " & _
              "Filial.NrFone, Filial.CdUF, Filial.CdPais, Filial.CdMunicipio, " & _
              "Filial.CdLogradouro, Empresa.CdAtividadeEconomica, Filial.NmFilial " & _
              "FROM Filial, Empresa " & _
              "WHERE Filial.cdFilial = " & PFilial

        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
            snpAux)) = 0 Then
            If Not snpAux.EOF Then
                ' The formatted phone is placed in glbItemSelect, then taken apart by two
                ' supRetiraRetorno calls in order: DDD first, then the number.
                glbItemSelect = CStr(funEditaTelefoneFax(snpAux("NrFone").Value))
                LocDDD = supRetiraRetorno()
                LocFone = supRetiraRetorno()
                glbItemSelect = ProcuraUF(snpAux("cdPais").Value, snpAux("cdUF").Value)
                locUF = supRetiraRetorno()
                LocCidade = ProcuraMunicipio(snpAux("cdPais").Value, snpAux("cdUF").Value, snpAux("cdMunicipio").Value)
                locNmEmpresa = snpAux("NmFilial").Value
                If snpAux("tpInscricao").Value = 1 Then
                    ' Keeps the first eight characters of the 14-digit company number. For
                    ' example, 12345678000195 gives 12345678, followed by "/" and the branch part.
                    locInscricao = "1@" & Mid(Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & "/" & _
                                       Format6(Mid(snpAux("NrInscricaoFilial").Value, 1, 6), "0000-00")
                ElseIf snpAux("tpInscricao").Value = 2 Then
                    locInscricao = "2@" & Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000")
                ElseIf snpAux("tpInscricao").Value = 3 Then
                    locInscricao = "3@" & Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000")
                ElseIf snpAux("tpInscricao").Value = 4 Then
                    locInscricao = "4@" & Format6(snpAux("NrInscricaoEmpresa").Value, "000,000,000-00")
                End If

                LocCdAtividade = snpAux("CdAtividadeEconomica").Value
                ' A positive cdLogradouro means the street is coded in the street tables, so the
                ' address is built from those. Otherwise the free-text EnderecoFilial row is used.
                If snpAux("cdLogradouro").Value > 0 Then
                    ' The first recordset is closed before snpAux is reused, because the fields
                    ' above have already been read from it.
                    snpAux.Close()
                    Filtro = " AND   Filial.CdFilial = " & PFilial
                    Sql = "SELECT Logradouro.nmLogradouro, nmTipoLogradouro, " & _
                          " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, " & _
                          " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, " & _
                          " Filial.CdFilial, Filial.NrEndereco" & _
                          " FROM Filial, Logradouro, PosicaoLogradouro," & _
                          "      TipoLogradouro, Bairro " & _
                          " WHERE Filial.cdPais = PosicaoLogradouro.cdPais" & _
                          " AND   Filial.cdUF = PosicaoLogradouro.cdUF" & _
                          " AND   Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                          " AND   Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro" & _
                          " AND   Filial.cdPais = Bairro.cdPais" & _
                          " AND   PosicaoLogradouro.cdBairro = Bairro.cdBairro" & _
                          " AND   Filial.cdUF = Bairro.cdUF" & _
                          " AND   Filial.CdMunicipio = Bairro.cdMunicipio" & _
                          " AND   PosicaoLogradouro.cdBairro = Bairro.cdBairro" & _
                          " AND   Filial.cdPais = Logradouro.cdPais" & _
                          " AND   Filial.cdUF = Logradouro.cdUF" & _
                          " AND   Filial.CdMunicipio = Logradouro.cdMunicipio" & _
                          " AND   Filial.CdLogradouro = Logradouro.cdLogradouro" & _
                          " AND   PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro"
                    Sql = Sql & Filtro
                    If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
                              snpAux) Then Exit Sub
                    ' The address is street type, street name and house number, separated by
                    ' spaces.
                    LocEndereco = snpAux("NmTipoLogradouro").Value & " " & snpAux("NmLogradouro").Value & " " & snpAux("NrEndereco").Value
                    LocCep = snpAux("cdCep").Value
                    LocBairro = snpAux("NmBairro").Value

                Else
                    snpAux.Close()
                    Filtro = " AND   Filial.CdFilial = " & PFilial
                    Sql = " SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, " & _
                               " Bairro.nmBairro, Filial.nrEndereco" & _
                               " FROM Filial, EnderecoFilial, bairro " & _
                               " WHERE Filial.CdFilial = EnderecoFilial.CdFilial" & _
                               " AND   Filial.CdMunicipio = Bairro.cdMunicipio" & _
                               " AND   Filial.cdUF = Bairro.cdUF" & _
                               " AND   Filial.cdPais = Bairro.cdPais" & _
                               " AND   EnderecoFilial.cdBairro = Bairro.cdBairro"
                    Sql = Sql & Filtro
                    If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
                        snpAux) Then Exit Sub
                    If Not snpAux.EOF Then
                        LocEndereco = snpAux("DsEndereco").Value & " " & snpAux("NrEndereco").Value
                        LocCep = snpAux("cdCep").Value
                        LocBairro = snpAux("NmBairro").Value
                    End If
                End If

            End If
            ' Closes whichever recordset snpAux holds at this point: the branch query, or the
            ' address query from either branch.
            snpAux.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same query as BuscaCBOEmpresa, but returns cdGrupoCboCargo, with 0 on failure or when no row
    ''' matches.
    ''' </summary>
    Private Function BuscaGrupoCBOEmpresa(ByVal pCargo) As Double

        Dim Sql As String

        Sql = "select CdGrupoCboCargo, CdCboCargo, CdGrupoCboCargo94, CdCboCargo94 " & _
              "from Cargo where cdCargo = " & pCargo

        BuscaGrupoCBOEmpresa = 0

        Dim snpCBO As DAORecordset
        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
            snpCBO)) = 0 Then

            If Not snpCBO.EOF Then
                BuscaGrupoCBOEmpresa = snpCBO("cdGrupoCboCargo").Value
            End If

            snpCBO.Close()

        End If

    End Function
    ''' <summary>
    ''' Returns the branch's registration number in the same "type@number" form as
    ''' BuscaDadosEmpresa. It returns a single space when the query fails, no row matches or the
    ''' type is not 1 to 4.
    ''' </summary>
    Private Function BuscaInscricao(ByVal PFilial) As String
        Dim Sql As String
        Dim Filtro As String
        Dim Dado As String
        Dim snpAux As DAORecordset ''DAO

        Sql = "Select Empresa.NrInscricao as NrInscricaoEmpresa, " & _
                  "Filial.NrInscricao as NrInscricaoFilial, " & _
                  "Empresa.TpInscricao " & _
             "FROM Filial, Empresa"

        Filtro = " WHERE Filial.cdFilial = " & PFilial
        Dado = " "
        If (Not supCreateRecordset(Sql & Filtro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, _
            snpAux)) = 0 Then
            If Not snpAux.EOF Then
                If snpAux("tpInscricao").Value = 1 Then
                    ' The branch number is padded to six digits before its first six characters
                    ' are taken. This way a short number still gives a full-width suffix.
                    Dado = "1@" & Mid(Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & "/" & _
                           Format6(Mid(Format6(snpAux("NrInscricaoFilial").Value, "000000"), 1, 6), "0000,54")

                ElseIf snpAux("tpInscricao").Value = 2 Then
                    Dado = "2@" & Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000")
                ElseIf snpAux("tpInscricao").Value = 3 Then
                    Dado = "3@" & Format6(snpAux("NrInscricaoEmpresa").Value, "00000000000000")
                ElseIf snpAux("tpInscricao").Value = 4 Then
                    Dado = "4@" & Format6(snpAux("NrInscricaoEmpresa").Value, "000,000,000-00")
                End If
            End If
            snpAux.Close()
        End If
        BuscaInscricao = Dado
    End Function


End Class
