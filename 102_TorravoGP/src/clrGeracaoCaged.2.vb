' Helper routines of clrGeracaoCaged that read lookup values from the company database and add or
' resize columns in the Caged tables. Each lookup builds its SQL with NumeroSql and opens a read
' recordset through supCreateRecordset. It returns zero, or a blank, when the query fails or finds
' no row, and it resets Screen6.MousePointer on failure. The schema routines check a column with
' AuditaBaseDados and run ALTER TABLE inside supBeginTrans/supCommitTrans, rolling back and
' stopping at the first failure. State is shared through glbSQL, locSql and the Loc* address
' fields that BuscaDadosEmpresa fills. AbreEmpresa must find the company in RolEmpresas before
' AbreDatabaseEmpresa is called.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBRUN = System.Windows.Forms
Imports System.Math
Imports VBLibrary
Imports VBLibrary.Constants
Imports VBLibrary.MessageBoxConstants
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.TabControlConstants
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum

Partial Public Class clrGeracaoCaged
    Inherits SUControlador

    ''' <summary>
    ''' Checks that the logged company code locCdEmpresa has a row in RolEmpresas before opening its
    ''' database. On a failed query it only resets the pointer and returns. When no row exists it
    ''' writes the denial text into Campo3 of the highest-index entry of locEmpresas and returns
    ''' without calling AbreDatabaseEmpresa.
    ''' </summary>
    Private Sub AbreEmpresa()
        'LOCALIZA EMPRESA LOGADA
        locSql = "select * from RolEmpresas where CdEmpresa =" & CStr(locCdEmpresa)
        Dim rsEmp As DAORecordset
        If Not supCreateRecordset(locSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, rsEmp) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        If rsEmp.EOF Then
            locEmpresas(UBound6(locEmpresas, 1)).Campo3 = "Acesso negado, a esta empresa do Rol"
            rsEmp.Close()
            Exit Sub
        End If

        ' The recordset is used only as an existence check, so it is closed before the company
        ' database is opened.
        rsEmp.Close()

        AbreDatabaseEmpresa()

    End Sub

    ''' <summary>
    ''' Runs only when AuditaBaseDados returns True for NrSerieCarteiraProfCGD. The column is then
    ''' rebuilt as VARCHAR(5) with both statements inside one transaction. If either statement
    ''' fails, the whole change is rolled back.
    ''' </summary>
    Private Sub AtualizaTabelaCaged()

        'Acerto a coluna NrSerieCarteiraProfCGD as coluna com tamano 10 ficou com 5
        If AuditaBaseDados("GP", "Caged", "NrSerieCarteiraProfCGD", "A", 4) Then
            supBeginTrans()
            ' The column is dropped and added again rather than altered, so any values already
            ' stored in it are lost and it comes back empty.
            glbSQL = "ALTER TABLE Caged DROP COLUMN NrSerieCarteiraProfCGD"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            glbSQL = "ALTER TABLE Caged ADD NrSerieCarteiraProfCGD VARCHAR (5)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Adds CodCep VARCHAR(8) and CPFPessoa VARCHAR(11) to Caged when AuditaBaseDados returns False
    ''' for each one. Each column has its own transaction, so CodCep stays committed even if adding
    ''' CPFPessoa later fails. A failure on CodCep exits before CPFPessoa is tried.
    ''' </summary>
    Private Sub AtualizaTabelaCaged42()

        If Not AuditaBaseDados("GP", "Caged", "CodCep", "A", 8) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE Caged ADD CodCep VARCHAR (8)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

        If Not AuditaBaseDados("GP", "Caged", "CPFPessoa", "A", 11) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE Caged ADD CPFPessoa VARCHAR(11)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Applies the same two column additions to CagedAgrupada, in the same order and with the same
    ''' per-column transactions, so both tables end up carrying CodCep and CPFPessoa.
    ''' </summary>
    Private Sub AtualizaTabelaCagedAgrupada42()

        If Not AuditaBaseDados("GP", "CagedAgrupada", "CodCep", "A", 8) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE CagedAgrupada ADD CodCep VARCHAR (8)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

        If Not AuditaBaseDados("GP", "CagedAgrupada", "CPFPessoa", "A", 11) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE CagedAgrupada ADD CPFPessoa VARCHAR(11)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Adds EmailResp VARCHAR(50) to CAGEDRESPONSAVEL in its own transaction when AuditaBaseDados
    ''' returns False for it.
    ''' </summary>
    Private Sub AtualizaTabelaResponsavel42()
        If Not AuditaBaseDados("GP", "CAGEDRESPONSAVEL", "EmailResp", "A", 50) Then
            supBeginTrans()
            glbSQL = "ALTER TABLE CAGEDRESPONSAVEL ADD EmailResp VARCHAR (50)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Turns any value into a numeric literal for the SQL strings below. Nothing or DBNull gives
    ''' "0". Otherwise Val reads the leading numeric part and Str/Trim remove the sign space. For
    ''' example, "123abc" becomes 123, then " 123", then "123". A value like "abc" becomes "0", and
    ''' 12.5 becomes "12.5" because Str always uses a dot.
    ''' </summary>
    Private Function NumeroSql(ByVal pValor As Object) As String
        If pValor Is Nothing OrElse IsDBNull(pValor) Then Return "0"
        Return Trim(Str(Val(pValor)))
    End Function

    ''' <summary>
    ''' Returns cdCboCargo for the given cargo, or 0 on a failed query or an unknown cargo. It reads
    ''' through the LocDataBaseEmpresa connection, not glbDataBaseEmpresa. It declares its own
    ''' locSql, so the locSql that AbreEmpresa and BuscaInscricaoFilialTransf use is not
    ''' overwritten.
    ''' </summary>
    Private Function BuscaCBOEmpresa(pCargo) As Double

        Dim locSql As String

        BuscaCBOEmpresa = 0

        locSql = "select CdGrupoCboCargo, CdCboCargo from Cargo where cdCargo = " & NumeroSql(pCargo)
        Dim Rst As DAORecordset
        If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Screen6.MousePointer = 0
        Else
            If Rst.EOF = False Then
                BuscaCBOEmpresa = Rst("cdCboCargo").Value
            End If
            Rst.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the filial's CEP from EnderecoFilial. When EnderecoFilial has no row, it falls back
    ''' to the joined Filial and PosicaoLogradouro tables, matched on country, UF, municipality,
    ''' logradouro and segment. The result stays 0 when either query fails or the fallback also
    ''' finds nothing.
    ''' </summary>
    Private Function BuscaCepFilial(PFilial) As Decimal

        Dim rs As DAORecordset

        BuscaCepFilial = 0

        glbSQL = "SELECT cdCEP FROM EnderecoFilial WHERE cdFilial = " & NumeroSql(PFilial)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Screen6.MousePointer = 0
            Exit Function
        Else
            'RECEBE CEP DA FILIAL
            If rs.EOF Then
                ' The empty recordset is closed before rs is reused for the fallback query. The
                ' Close after the If then covers whichever recordset rs holds.
                rs.Close()
                glbSQL = " SELECT dsSegmento, cdCep"
                glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro"
                glbSQL = glbSQL & " WHERE (Filial.cdUF = PosicaoLogradouro.cdUF) "
                glbSQL = glbSQL & " AND   (Filial.NrSegmento = PosicaoLogradouro.nrSegmento) "
                glbSQL = glbSQL & " AND   (Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro) "
                glbSQL = glbSQL & " AND   (Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio) "
                glbSQL = glbSQL & " AND   (Filial.cdPais = PosicaoLogradouro.cdPais)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
                    Screen6.MousePointer = 0
                    Exit Function
                End If

                If rs.EOF = False Then
                    BuscaCepFilial = rs("cdCep").Value
                End If
            Else
                BuscaCepFilial = rs("cdCep").Value
            End If

            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Looks up the employee's CEP in up to three steps. It reads CdCep from ENDERECOPESSOA. If
    ''' there is none, it reads the person's logradouro keys from Pessoa and then the CEP in
    ''' PosicaoLogradouro that matches those four keys. Any failed query or missing row leaves the
    ''' result at 0.
    ''' </summary>
    Private Function BuscaCepFuncionario(PcdPessoa) As Decimal

        Dim rs As DAORecordset
        Dim rsLogr As DAORecordset
        Dim rsCep As DAORecordset

        BuscaCepFuncionario = 0

        '**BUSCA CEP END.FUNC*******
        glbSQL = "SELECT CdCep FROM ENDERECOPESSOA WHERE cdPessoa = " & NumeroSql(PcdPessoa)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Screen6.MousePointer = 0
            Exit Function
        Else
            'Else do Neste caso recebe diretamente o cep daqui
            If rs.EOF Then
                'Neste caso nao teremos o CEP no ENDERECOPESSOA entao vamos buscar nas tabelas de logradouro
                rs.Close()

                '*****LOCALIZA LOGRADOURO PESSOA******
                glbSQL = "SELECT CdLogradouro,CdPais, CdMunicipio, CdUf FROM pessoa WHERE cdPessoa = " & NumeroSql(PcdPessoa)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rsLogr) Then
                    Screen6.MousePointer = 0
                    Exit Function
                Else
                    If rsLogr.EOF = False Then
                        ' Positions on the first Pessoa row before its key columns are copied into
                        ' the PosicaoLogradouro filter.
                        rsLogr.MoveFirst()

                        '**tabela com relacionam de logradouro deve existir
                        '**obrig , evento controla pessoa
                        glbSQL = " SELECT cdCep"
                        glbSQL = glbSQL & " FROM  PosicaoLogradouro"
                        ' Each key goes through NumeroSql, so a null key column becomes 0 in the
                        ' filter instead of producing broken SQL.
                        glbSQL = glbSQL & " WHERE (PosicaoLogradouro.cdLogradouro = " & NumeroSql(rsLogr("cdLogradouro").Value) & ")"
                        glbSQL = glbSQL & " AND (PosicaoLogradouro.cdPais = " & NumeroSql(rsLogr("cdPais").Value) & ") "
                        glbSQL = glbSQL & " AND (PosicaoLogradouro.CdMunicipio = " & NumeroSql(rsLogr("cdMunicipio").Value) & ") "
                        glbSQL = glbSQL & " AND (PosicaoLogradouro.CdUf = " & NumeroSql(rsLogr("cdUF").Value) & ") "
                        '**PRIMEIRA CONDICAO
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rsCep) Then
                            Screen6.MousePointer = 0
                            Exit Function
                        End If
                        If rsCep.EOF = False Then
                            BuscaCepFuncionario = rsCep("cdCep").Value
                        End If

                        rsCep.Close()
                        rsLogr.Close()
                    End If
                End If

            Else
                BuscaCepFuncionario = rs("cdCep").Value
                rs.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the dsConteudo text of the escala. The default is a single space rather than an
    ''' empty string, and it is kept when the query fails or the escala does not exist.
    ''' </summary>
    Private Function BuscaConteudo(PEscala) As String

        Dim locSql As String

        'PARA ESCALA 1X1
        BuscaConteudo = " "

        locSql = "select dsConteudo from Escala where cdEscala = " & NumeroSql(PEscala)
        Dim Rst As DAORecordset
        If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Screen6.MousePointer = 0
        Else
            If Rst.EOF = False Then
                BuscaConteudo = Rst("DsConteudo").Value
            End If
            Rst.Close()
        End If

    End Function
    ''' <summary>
    ''' Fills LocDDD, LocFone, locUF, LocEndereco, LocCep and LocBairro for the given filial. These
    ''' fields are not cleared first, so they keep earlier values when a query fails or no row
    ''' matches. The address comes from the logradouro tables when the filial has a cdLogradouro,
    ''' and from EnderecoFilial otherwise.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(PFilial)

        Dim Rst As DAORecordset

        glbSQL = "select * from Filial where cdFilial = " & NumeroSql(PFilial)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        If Not Rst.EOF Then
            'RECEBE EMPRESA FILIAL, BEM COMO, SEU ENDERECO E CEP.
            LocDDD = Mid(Rst("NrFone").Value, 1, 4)
            LocFone = Mid(Rst("NrFone").Value, 5, Len6(Rst("NrFone").Value))
            glbItemSelect = ProcuraUF(Rst("cdPais").Value, Rst("cdUF").Value)
            locUF = supRetiraRetorno()
            ' All needed Filial values have already been read, so Rst is closed here and reused
            ' for the address query of the chosen path.
            If Rst("cdLogradouro").Value > 0 Then
                Rst.Close()
                '**RELACIONA LOGRADOURO
                glbSQL = "SELECT Logradouro.nmLogradouro, nmTipoLogradouro, "
                glbSQL = glbSQL & " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, "
                glbSQL = glbSQL & " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, "
                glbSQL = glbSQL & " Filial.CdFilial, Filial.NrEndereco"
                glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro "
                glbSQL = glbSQL & " WHERE Filial.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL & " AND   Filial.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " AND   Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " AND   Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro"

                glbSQL = glbSQL & " AND   Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND   PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND   Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND   Filial.CdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL & " AND   PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND   Filial.cdPais = Logradouro.cdPais"
                glbSQL = glbSQL & " AND   Filial.cdUF = Logradouro.cdUF"
                glbSQL = glbSQL & " AND   Filial.CdMunicipio = Logradouro.cdMunicipio"
                glbSQL = glbSQL & " AND   Filial.CdLogradouro = Logradouro.cdLogradouro"
                glbSQL = glbSQL & " AND   PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro"

                ' The filter on CdFilial limits the join to this filial. The other conditions tie
                ' PosicaoLogradouro, Bairro, Logradouro and TipoLogradouro to the filial's
                ' location keys.
                glbSQL = glbSQL & " AND   Filial.CdFilial = " & NumeroSql(PFilial)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                If Not Rst.EOF Then
                    ' Builds the address as type, name and number separated by spaces, for example
                    ' "Rua Central 10".
                    LocEndereco = Rst("NmTipoLogradouro").Value & " " & Rst("NmLogradouro").Value & " " & Rst("NrEndereco").Value
                    LocCep = Rst("cdCep").Value
                    LocBairro = Rst("NmBairro").Value
                End If
            Else
                Rst.Close()
                'SE NAO TIVER LOGRADOURO RELACIONADO
                glbSQL = " SELECT EnderecoFilial.dsEndereco, Filial.NrEndereco, EnderecoFilial.cdCep, "
                glbSQL = glbSQL & " Bairro.nmBairro"
                glbSQL = glbSQL & " FROM Filial, EnderecoFilial, Bairro"
                glbSQL = glbSQL & " where Filial.CdFilial = EnderecoFilial.CdFilial"
                glbSQL = glbSQL & " and Filial.CdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL & " AND   Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND   Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND   EnderecoFilial.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND   Filial.CdFilial = " & NumeroSql(PFilial)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                If Rst.EOF = False Then
                    ' Without a related logradouro, the free-text dsEndereco plus the filial's
                    ' number forms the address. The CEP comes from EnderecoFilial.
                    LocEndereco = Rst("DsEndereco").Value & " " & Rst("NrEndereco").Value
                    LocCep = Rst("cdCep").Value
                    LocBairro = Rst("NmBairro").Value
                End If
            End If
        End If
        ' This one Close covers whichever recordset Rst holds at this point: the first Filial
        ' query when it found no row, or the address query of either path.
        Rst.Close()
    End Sub

    ''' <summary>
    ''' Runs the same Cargo query as BuscaCBOEmpresa but returns cdGrupoCboCargo, with 0 on failure
    ''' or an unknown cargo.
    ''' </summary>
    Private Function BuscaGrupoCBOEmpresa(pCargo) As Double

        Dim locSql As String

        BuscaGrupoCBOEmpresa = 0

        locSql = "select CdGrupoCboCargo, CdCboCargo from Cargo where cdCargo = " & NumeroSql(pCargo)
        Dim Rst As DAORecordset
        If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Screen6.MousePointer = 0
        Else
            If Rst.EOF = False Then
                BuscaGrupoCBOEmpresa = Rst("cdGrupoCboCargo").Value
            End If
            Rst.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds a 14-digit number from the first eight digits of the company inscription, zero-padded
    ''' to 14, followed by the first six digits of the filial inscription, zero-padded to 6. The
    ''' concatenated text is converted to the Decimal return value. For example, 12345678000199 and
    ''' 1 give "12345678" &amp; "000001", which is 12345678000001. The query is stored in the shared
    ''' locSql.
    ''' </summary>
    Private Function BuscaInscricaoFilialTransf(PFilial) As Decimal

        locSql = "select Empresa.NrInscricao as NrInscricaoEmpresa, Filial.Nrinscricao as NrInscricaoFilial from Filial, Empresa"

        locSql = locSql & " where Filial.cdFilial = " & NumeroSql(PFilial)

        Dim Rst As DAORecordset
        BuscaInscricaoFilialTransf = 0
        If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Screen6.MousePointer = 0
        Else
            If Rst.EOF = False Then
                ' Format6 pads with zeros before Mid cuts the prefix, so short inscriptions still
                ' yield fixed-width parts and the result always has 14 digits.
                BuscaInscricaoFilialTransf = Mid(Format6(Rst("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & Mid(Format6(Rst("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6)
            End If
            Rst.Close()
        End If
    End Function

End Class
