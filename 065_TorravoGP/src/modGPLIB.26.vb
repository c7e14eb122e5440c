' Lookup helpers for address and job-grade data, plus one layout routine. Each lookup routine
' fills the shared SULibrary globals (title, table, columns, headers, return fields, SQL and
' connection) and then calls supConsultaTabela, which receives no query arguments, so all globals
' must be set before that call. ConsultaCidade first counts matches itself and only opens the
' picker when more than one city matches. Option Strict Off is what allows the late-bound Left,
' Top, Width and Height calls on Object in ColocaObjetos.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports System.Windows.Forms

Partial Public Module modGPLIB


    ''' <summary>
    ''' Lines up the given controls in a single row. Every control takes the top, width and height
    ''' of element 0, and each one after the first is shifted right by element 0's width.
    ''' </summary>
    Public Sub ColocaObjetos(ByVal pTabOpcao() As Object)
        Dim wCont As Short
        Dim wTopo As Short
        Dim wEsquerda As Short
        Dim wLargura As Short
        Dim wAltura As Short

        ' Walks from index 0 to the upper bound of the first dimension, so element 0 must exist
        ' before any later element uses its geometry.
        For wCont = 0 To VB6ArrayMethods.UBound6(pTabOpcao, 1)
            ' Only the first control supplies the geometry. Example: if element 0 has Left=100 and
            ' Width=50, elements 1 and 2 go to Left 150 and 200.
            If wCont = 0 Then
                wEsquerda = pTabOpcao(wCont).Left
                wTopo = pTabOpcao(wCont).Top
                wAltura = pTabOpcao(wCont).Height
                wLargura = pTabOpcao(wCont).Width
            Else
                ' The step always uses element 0's width, not the width of the previous control,
                ' so controls of other widths may overlap or leave gaps.
                wEsquerda = wEsquerda + pTabOpcao(0).Width
            End If

            ' Element 0 is also passed through PosicaoObjeto with its own values, so it is
            ' re-applied rather than skipped.
            Call PosicionaObjeto(pTabOpcao(wCont), wTopo, wEsquerda, wLargura,
                                 wAltura)
        Next
    End Sub


    ''' <summary>
    ''' Opens the neighbourhood picker, limited to one country, state and municipality and sorted by
    ''' name and then code. The chosen cdBairro comes back through the library's selection globals,
    ''' not a return value.
    ''' </summary>
    Public Sub ConsultaBairro(ByVal CPais As String, ByVal CUF As String, ByVal CMunicipio As String)

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        ' Clears the database name and points the library at the company ODBC connection before
        ' the picker opens.
        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        SULibrary.modSULIB.glbTituloConsulta = "Bairro"
        SULibrary.modSULIB.glbNomeTabela = "Bairro"
        SULibrary.modSULIB.glbCampo = "[cdBairro] [nmBairro]"
        SULibrary.modSULIB.glbTamanhoColunas = ""
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Nome]"
        SULibrary.modSULIB.glbRetorno = "cdBairro"

        SULibrary.modSULIB.glbSQL = "Select * from Bairro "
        ' Val turns each code into a number before it is put into the SQL. Text that is not
        ' numeric, including an empty string, becomes 0, and trailing letters are dropped, so
        ' "12abc" filters on 12.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "where cdPais=" & Val(CPais) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "and cdUF=" & Val(CUF) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "and cdMunicipio=" & Val(CMunicipio) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "order by nmBairro,cdBairro"
        ' The call is given no query arguments. The globals set above are what describe the
        ' lookup.
        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Resolves a municipality code. It returns "cd@name@UF@country" for one match, "0" for no
    ''' match, the picker's selected item when several match, and an empty string if the recordset
    ''' cannot be created or nothing is picked.
    ''' </summary>
    Public Function ConsultaCidade(ByVal pCidade As String) As String
        Dim wRec As DAORecordset, wCidade As String = ""
        SULibrary.modSULIB.glbSQL = "SELECT * FROM Municipio WHERE "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdMunicipio=" & Val(pCidade)

        ' A result of 0 from supCreateRecordset means success. On any other result wCidade stays
        ' "" and no recordset is closed.
        If supCreateRecordset(SULibrary.modSULIB.glbSQL, CampoSolicitante.SubSistema, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wRec) = 0 Then
            If wRec.RecordCount > 0 Then
                ' More than one row means the code is ambiguous. The user then picks from a list
                ' joined to the state and country tables, which supplies their abbreviations.
                If wRec.RecordCount > 1 Then
                    SULibrary.modSULIB.glbTituloConsulta = "Município"
                    SULibrary.modSULIB.glbNomeTabela = "Municipio"
                    SULibrary.modSULIB.glbCampo = "[cdMunicipio] [nmMunicipio] [sgMunicipio] [sgUF] [sgPais]"
                    SULibrary.modSULIB.glbTamanhoColunas = "7 40 6 4 4"
                    SULibrary.modSULIB.glbNomeColunas = "[Código] [Nome] [Sigla] [UF] [País]"
                    SULibrary.modSULIB.glbRetorno = "cdMunicipio nmMunicipio cdUF cdPais"

                    SULibrary.modSULIB.glbSQL = "SELECT municipio.cdmunicipio,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " municipio.nmmunicipio,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " municipio.sgmunicipio,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " municipio.cduf,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " municipio.cdpais,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " pais.sgpais,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " sguf"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " From municipio"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " LEFT JOIN unidadefederacao on (unidadefederacao.cdUF = municipio.cdUF and unidadefederacao.cdPais = Municipio.cdPais)"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " LEFT JOIN pais on (pais.cdPais = Municipio.cdPais)"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE municipio.cdMunicipio = " & Val(pCidade)
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " ORDER BY municipio.nmmunicipio"

                    SULibrary.modSULIB.glbNomeDatabase = ""
                    ' The picker uses glbDataBaseODBC, the same source as the count query above,
                    ' not the company connection that the other lookups use.
                    glbConnect = glbDataBaseODBC.Connect

                    SULibrary.modSULIB.supConsultaTabela("", Nothing)

                    ' If nothing is selected, wCidade keeps its initial "" and the function
                    ' returns early after closing the recordset.
                    If SULibrary.modSULIB.glbItemSelect <> "" Then
                        wCidade = SULibrary.modSULIB.glbItemSelect
                    End If

                    wRec.Close()

                    Return wCidade
                End If

                ' For a single match the four fields are joined with "@". Example: code 10, name
                ' Centro, UF 2, country 1 gives "10@Centro@2@1". Callers must split on "@" in that
                ' order.
                wCidade = wRec("cdMunicipio").Value & "@" & wRec("nmMunicipio").Value & "@" & wRec("cdUF").Value & "@" & wRec("cdPais").Value
            End If

            ' This is checked apart from the branch above, so an empty result gives "0" rather
            ' than "".
            If wRec.RecordCount = 0 Then
                wCidade = "0"
            End If

            wRec.Close()
        End If

        Return wCidade

    End Function
    ''' <summary>
    ''' Opens the street picker for one country, state and municipality, sorted by street name and
    ''' then code, and returns cdLogradouro through the library.
    ''' </summary>
    Public Sub ConsultaLogradouro(ByVal CPais As String, ByVal CUF As String, ByVal CMunicipio As String)

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        SULibrary.modSULIB.glbTituloConsulta = "Logradouro"
        SULibrary.modSULIB.glbNomeTabela = "Logradouro"
        SULibrary.modSULIB.glbCampo = "[cdLogradouro] [nmLogradouro]"
        SULibrary.modSULIB.glbTamanhoColunas = ""
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "cdLogradouro"

        SULibrary.modSULIB.glbSQL = "Select * from Logradouro "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "where cdPais=" & Val(CPais) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "and cdUF=" & Val(CUF) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "and cdMunicipio=" & Val(CMunicipio) & " "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "order by nmLogradouro,cdLogradouro"

        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Lists every street type without a filter and returns both the code and the description.
    ''' </summary>
    Public Sub ConsultaTipoLogradouro()

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        SULibrary.modSULIB.glbTituloConsulta = "Tipo de Logradouro"
        SULibrary.modSULIB.glbNomeTabela = "TipoLogradouro"
        SULibrary.modSULIB.glbCampo = "[cdTipoLogradouro] [nmTipoLogradouro] [naTipoLogradouro]"
        SULibrary.modSULIB.glbTamanhoColunas = ""
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição] [Abreviação]"
        SULibrary.modSULIB.glbRetorno = "cdTipoLogradouro nmTipoLogradouro"

        ' There is no WHERE or ORDER BY, so rows appear in the order the database returns them.
        SULibrary.modSULIB.glbSQL = " SELECT * FROM tipologradouro "

        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Opens a picker of the segments of one street, each shown with its postal code, description
    ''' and neighbourhood name.
    ''' </summary>
    Public Sub ConsultaPosicaoLogradouro(ByVal PPais As String, ByVal PUF As String, ByVal PMunicipio As String, ByVal PLogradouro As String)

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        SULibrary.modSULIB.glbTituloConsulta = "Posição do Logradouro"
        SULibrary.modSULIB.glbNomeTabela = "PosicaoLogradouro"
        SULibrary.modSULIB.glbCampo = "[CdCep][DsSegmento][NmBairro]"
        SULibrary.modSULIB.glbTamanhoColunas = ""
        SULibrary.modSULIB.glbNomeColunas = "[Cep] [Descricao] [Bairro]"
        ' Only the segment number is returned, although the postal code and neighbourhood are
        ' shown.
        SULibrary.modSULIB.glbRetorno = "NrSegmento"

        SULibrary.modSULIB.glbSQL = "Select PosicaoLogradouro.NrSegmento, PosicaoLogradouro.CdCEp, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "PosicaoLogradouro.DsSegmento, PosicaoLogradouro.CdBairro, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Bairro.CdBairro, Bairro.NmBairro from "
        ' This is an old-style comma join. The WHERE clause links Bairro to PosicaoLogradouro on
        ' country, state, municipality and neighbourhood, so a segment whose neighbourhood is
        ' missing is left out.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "PosicaoLogradouro, Bairro where "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Bairro.cdPais = PosicaoLogradouro.cdPais and "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Bairro.cdUF = PosicaoLogradouro.cdUF and "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Bairro.CdMunicipio = PosicaoLogradouro.CdMunicipio and "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Bairro.CdBairro = PosicaoLogradouro.CdBairro "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And PosicaoLogradouro.CdPais = " & Val(PPais)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And PosicaoLogradouro.CdUF = " & Val(PUF)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And PosicaoLogradouro.CdMunicipio = " & Val(PMunicipio)
        ' The street code column has no table prefix, so the database resolves it from the joined
        ' tables.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And CdLogradouro = " & Val(PLogradouro)

        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Tells whether a salary level exists for a job. Both arguments are Integer, so they go into
    ''' the SQL as plain numbers without quotes.
    ''' </summary>
    Public Function ExisteNivelSalarialCargo(ByVal parcdCargo As Integer,
                                             ByVal parNrNivelSalarial As Integer) As Boolean
        Dim strSQL As String = "       SELECT distinct nrNivelCargo,dsNivelCargo FROM CargoSalarioFaixa "
        Dim objRSNivel As New SULibrary.clsContainer

        strSQL = strSQL & "  WHERE cdCargo = " & parcdCargo
        strSQL = strSQL & "    AND nrNivelCargo = " & parNrNivelSalarial

        ' Loads the distinct matching level rows from the company database into a container.
        Call objRSNivel.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)
        ' Any loaded row means the level exists. An empty result gives False.
        ExisteNivelSalarialCargo = (objRSNivel.Count <> 0)


    End Function
End Module
