' Runs the grid that pairs salary bands between an origin company and a destination company. Each
' row holds an origin chain of cargo, level, salary structure, group and sequence (campo1 to
' campo6), and the same chain for the destination (campo8 to campo13). A button click fills shared
' glb* globals (connection, title, table, columns and SQL) and calls supConsultaTabela, then hands
' any pick in glbItemSelect back to the grid. Each lookup filters by cells to its left in the same
' row, so cells are filled left to right, and the column-change handler tabs past group and
' sequence cells until a structure is set. Fetch reads cell text straight from glfFaixaCorr, and
' EditaFaixaSalarial formats a band code with its structure's mask.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Converter
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports GP.Comum


Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Opens the lookup for the clicked cell. Columns 1 to 6 query the origin company's database
    ''' and columns 8 to 13 the destination's. Any other column skips the Select but still reaches
    ''' the reset and selection steps below.
    ''' </summary>
    Public Sub trgFaixa_ButtonClick()

        Try

            ' A destination company code of 0 means none has been chosen. Every column, origin
            ' ones included, is refused with a warning before any global is changed.
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", 48)
                Exit Sub
            End If

            ' Column index N matches row field campoN (see Fetch), so each case reads earlier
            ' cells of the same row as its filters.
            Select Case trgFaixa.ColumnIndex

                Case 1  'Cargo de Origem
                    ' The origin cargo uses the ConsultaTabela helper with table Cargo instead of
                    ' setting the lookup globals inline.
                    ConsultaTabela("Cargo", "")

                Case 3

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Grupo Salarial Cargo"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbTamanhoColunas = "5 30"
                    glbCampo = "[nrNivelCargo][dsNivelCargo]"
                    glbNomeColunas = "[Nivel] [Descrição]"
                    glbRetorno = "nrNivelCargo"
                    ' Lists the levels defined for the origin cargo in campo1, and the group by
                    ' collapses repeated band rows per level into one. Val turns an empty or
                    ' non-numeric campo1 into 0, so an unset cargo gives the filter cdCargo =0.
                    glbSQL = "Select nrNivelCargo,dsNivelCargo from CargoSalarioFaixa "
                    glbSQL &= " where cdCargo =" & Val(glfFaixaCorr(trgFaixa.RowIndex).campo1)
                    glbSQL &= "   group by nrNivelCargo,dsNivelCargo"
                    supConsultaTabela("", Nothing)

                Case 4

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "[cdEstruturaSalarial][dsEstruturaSalarial]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEstruturaSalarial"

                    ' With a level chosen (campo3 > 0), only structures that occur in
                    ' CargoSalarioFaixa at that level number are offered, and the subquery matches
                    ' on level alone. Example: campo3 "2" ends the SQL with nrNivelCargo = 2).
                    ' With no level, every structure is listed.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) > 0 Then
                        glbTituloConsulta = "Estrutura(Grupo/Salarial Cargo)"
                        glbSQL = "Select distinct cdEstruturaSalarial, dsEstruturaSalarial from SalarioEstrutura "
                        glbSQL &= "where exists(Select cdEstruturaSalarial from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.cdEstruturaSalarial = SalarioEstrutura.cdEstruturaSalarial "
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) & ")"
                    Else
                        glbTituloConsulta = "Salário Estrutura"
                        glbSQL = "Select cdEstruturaSalarial, dsEstruturaSalarial from SalarioEstrutura "
                    End If

                    supConsultaTabela("", Nothing)

                Case 5

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbNomeTabela = "SalarioFaixa "
                    glbCampo = "@[cdGrupoFaixaSalarial][NrSequenciaFaixa][cdFaixaSalarial][VlFaixaSalarial][DsFaixaSalarial]"
                    glbNomeColunas = "[Grupo][Seq][Faixa][Vlr.Referencia][Nome]"
                    glbTamanhoColunas = "8 10 50 12 15"
                    glbRetorno = "cdGrupoFaixaSalarial"

                    ' Groups are always limited to the structure in campo4. With a level also set,
                    ' a group must also appear in CargoSalarioFaixa with that structure and level.
                    ' An empty campo4 becomes cdEstruturaSalarial = 0, which ColumnChange tries to
                    ' avoid by tabbing past this cell.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) > 0 Then
                        glbTituloConsulta = "Grupo de Faixas(Grupo/Salarial Cargo)"
                        glbSQL = "Select distinct cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= " Where cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                        glbSQL &= "   And exists(Select cdEstruturaSalarial from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.cdGrupoFaixaSalarial = SalarioFaixa.cdGrupoFaixaSalarial "
                        glbSQL &= "                      and CF.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) & ")"
                    Else
                        glbTituloConsulta = "Grupo de Faixas"
                        glbSQL = "Select cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= "                   where SalarioFaixa.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                    End If

                    supConsultaTabela("", Nothing)

                Case 6

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "@[nrSequenciaFaixa][cdFaixaSalarial][dsFaixaSalarial][vlFaixaSalarial]"
                    glbNomeColunas = "[Sequencia] [Faixa] Descrição][Valor]"
                    glbTamanhoColunas = "10 20 12 15"
                    glbRetorno = "nrSequenciaFaixa"

                    ' Same pattern one step deeper: sequences are limited to structure campo4 and
                    ' group campo5, plus the CargoSalarioFaixa level check when campo3 > 0. The
                    ' else branch selects every SalarioFaixa column, while glbCampo names four.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) > 0 Then
                        glbTituloConsulta = "Grupo de Faixas(Grupo/Salarial Cargo)"
                        glbSQL = "Select distinct cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= " where cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                        glbSQL &= "   and cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo5)
                        glbSQL &= "   And exists(Select NrSequenciaFaixa from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.NrSequenciaFaixa = SalarioFaixa.NrSequenciaFaixa "
                        glbSQL &= "                      and CF.cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo5)
                        glbSQL &= "                      and CF.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo3) & ")"
                    Else
                        glbTituloConsulta = "Grupo de Faixas"
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL &= " where SalarioFaixa.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo4)
                        glbSQL &= " and   SalarioFaixa.cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo5)
                    End If
                    supConsultaTabela("", Nothing)

                Case 8  'Cargo Destino
                    glbNomeDatabase = ""
                    ' From here on, lookups point glbConnect at the destination company's
                    ' database. The titles append glfCdEmpresa so destination lists are marked
                    ' with that company code.
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbTituloConsulta = "Cargo (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "Cargo"
                    glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [cdCargo][dsCargo]"
                    glbNomeColunas = "[Grupo] [Descrição Grupo] [Código] [Descrição]"
                    glbTamanhoColunas = "5 20 6 20"
                    glbRetorno = "cdCargo"

                    ' Joins CargoGrupo to Cargo, keeps only rows with no deactivation date, and
                    ' orders by group description and then cargo description.
                    glbSQL = "Select CargoGrupo.cdcargogrupo, CargoGrupo.dscargogrupo, Cargo.cdCargo, Cargo.dscargo"
                    glbSQL &= " from CargoGrupo,Cargo"
                    glbSQL &= " where cargo.cdcargogrupo = cargogrupo.cdcargogrupo"
                    glbSQL &= " and   dtDesativacao is null"
                    glbSQL &= " order by dsCargoGrupo, dsCargo"

                    supConsultaTabela("", Nothing)

                Case 10

                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbTituloConsulta = "Grupo Salarial Cargo -(Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbTamanhoColunas = "5 30"
                    glbCampo = "[nrNivelCargo][dsNivelCargo]"
                    glbNomeColunas = "[Nivel] [Descrição]"
                    glbRetorno = "nrNivelCargo"
                    glbSQL = "Select nrNivelCargo,dsNivelCargo from CargoSalarioFaixa "
                    ' Mirrors case 3 against the destination database, taking the destination
                    ' cargo from campo8.
                    glbSQL &= " where cdCargo =" & Val(glfFaixaCorr(trgFaixa.RowIndex).campo8)
                    glbSQL &= "   group by nrNivelCargo,dsNivelCargo"

                    supConsultaTabela("", Nothing)

                Case 11

                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "@[cdEstruturaSalarial][dsEstruturaSalarial]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEstruturaSalarial"

                    ' Mirrors case 4 for the destination, using the destination level in campo10.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) > 0 Then
                        glbTituloConsulta = "Estrutura(Grupo/Salarial Cargo) -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select distinct cdEstruturaSalarial, dsEstruturaSalarial from SalarioEstrutura "
                        glbSQL &= "where exists(Select cdEstruturaSalarial from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.cdEstruturaSalarial = SalarioEstrutura.cdEstruturaSalarial "
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) & ")"
                    Else
                        glbTituloConsulta = "Salário Estrutura -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select cdEstruturaSalarial, dsEstruturaSalarial from SalarioEstrutura "
                    End If
                    supConsultaTabela("", Nothing)

                Case 12

                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbNomeTabela = "SalarioFaixa "
                    glbCampo = "@[cdGrupoFaixaSalarial][NrSequenciaFaixa][cdFaixaSalarial][VlFaixaSalarial][DsFaixaSalarial]"
                    glbNomeColunas = "[Grupo][Seq][Faixa][Vlr.Referencia][Nome]"
                    glbTamanhoColunas = "8 10 50 12 15"
                    glbRetorno = "cdGrupoFaixaSalarial"

                    ' Mirrors case 5 for the destination: the structure comes from campo11 and the
                    ' level from campo10.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) > 0 Then
                        glbTituloConsulta = "Grupo de Faixas(Grupo/Salarial Cargo) -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select distinct cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= " Where cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                        glbSQL &= "   And exists(Select cdEstruturaSalarial from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.cdGrupoFaixaSalarial = SalarioFaixa.cdGrupoFaixaSalarial "
                        glbSQL &= "                      and CF.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) & ")"
                    Else
                        glbTituloConsulta = "Grupo de Faixas -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= "                   where SalarioFaixa.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                    End If

                    supConsultaTabela("", Nothing)

                Case 13

                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "@[nrSequenciaFaixa][cdFaixaSalarial][dsFaixaSalarial][vlFaixaSalarial]"
                    glbNomeColunas = "[Sequencia] [Faixa] Descrição][Valor]"
                    glbTamanhoColunas = "10 20 12 15"
                    glbRetorno = "nrSequenciaFaixa"

                    ' Mirrors case 6 for the destination: structure campo11, group campo12 and
                    ' level campo10.
                    If Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) > 0 Then
                        glbTituloConsulta = "Grupo de Faixas(Grupo/Salarial Cargo) -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select distinct cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL &= " where cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                        glbSQL &= "   and cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo12)
                        glbSQL &= "   And exists(Select NrSequenciaFaixa from CargoSalarioFaixa as CF "
                        glbSQL &= "                    where CF.NrSequenciaFaixa = SalarioFaixa.NrSequenciaFaixa "
                        glbSQL &= "                      and CF.cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo12)
                        glbSQL &= "                      and CF.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                        glbSQL &= "                      and CF.nrNivelCargo = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo10) & ")"
                    Else
                        glbTituloConsulta = "Grupo de Faixas -(Empresa: " & glfCdEmpresa & ")"
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL &= " where SalarioFaixa.cdEstruturaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo11)
                        glbSQL &= " and   SalarioFaixa.cdGrupoFaixaSalarial = " & Val(glfFaixaCorr(trgFaixa.RowIndex).campo12)
                    End If
                    supConsultaTabela("", Nothing)

            End Select

            ' Whatever case ran, the shared connection goes back to the origin database, so a
            ' destination lookup does not leave glbConnect pointing at the other company.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' A non-empty glbItemSelect holds the pick made in the lookup. It is passed to
            ' supTGItemSelect for trgFaixa and then reset to Null6, so a later click with no pick
            ' does not pass the same value again.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgFaixa)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            ' Any exception is reported through supTrataErro with the VB Err object, and the
            ' handler then returns normally.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFaixa_ColumnChange()
        Try
            Select Case trgFaixa.ColumnIndex
                Case 5 To 6

                    ' Group (5) and sequence (6) depend on the origin structure in campo4. When it
                    ' is empty or evaluates to 0, a Tab is sent to move past the cell. Example:
                    ' campo4 "" gives Val 0, so a Tab is sent. Or evaluates both tests, which is
                    ' harmless here.
                    If glfFaixaCorr(trgFaixa.RowIndex).campo4 = "" Or Val(glfFaixaCorr(trgFaixa.RowIndex).campo4) = 0 Then
                        SendKeys("{TAB}", False)
                    End If
                Case 12 To 13
                    ' Same rule for the destination group and sequence (12 and 13), keyed on the
                    ' destination structure in campo11.
                    If glfFaixaCorr(trgFaixa.RowIndex).campo11 = "" Or Val(glfFaixaCorr(trgFaixa.RowIndex).campo11) = 0 Then
                        SendKeys("{TAB}", False)
                    End If
                ' Column 10 and unlisted columns take no action. Column 11 turns on AllowTabs for
                ' the grid, and nothing in these handlers turns it back off.
                Case 10

                Case 11
                    trgFaixa.AllowTabs = True

                Case Else
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text and gets campoN of glfFaixaCorr(Row), trimmed, for column
    ''' N from 1 to 14. Any other column, such as 0, leaves Value as the grid passed it. Row indexes
    ''' glfFaixaCorr directly, so the array must cover every row the grid shows.
    ''' </summary>
    Public Sub trgFaixa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFaixa.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(glfFaixaCorr(Row).campo1)
                Case 2
                    Value = Trim(glfFaixaCorr(Row).campo2)
                Case 3
                    Value = Trim(glfFaixaCorr(Row).campo3)
                Case 4
                    Value = Trim(glfFaixaCorr(Row).campo4)
                Case 5
                    Value = Trim(glfFaixaCorr(Row).campo5)
                Case 6
                    Value = Trim(glfFaixaCorr(Row).campo6)
                Case 7
                    Value = Trim(glfFaixaCorr(Row).campo7)
                Case 8
                    Value = Trim(glfFaixaCorr(Row).campo8)
                Case 9
                    Value = Trim(glfFaixaCorr(Row).campo9)
                Case 10
                    Value = Trim(glfFaixaCorr(Row).campo10)
                Case 11
                    Value = Trim(glfFaixaCorr(Row).campo11)
                Case 12
                    Value = Trim(glfFaixaCorr(Row).campo12)
                Case 13
                    Value = Trim(glfFaixaCorr(Row).campo13)
                Case 14
                    Value = Trim(glfFaixaCorr(Row).campo14)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFaixa_Enter()
        Try
            ' Focus entry is handled by supTGGotFocus for this grid.
            supTGGotFocus(trgFaixa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFaixa_RowInsert(ByVal Row As Integer)
        Try
            ' A row inserted in the grid is handled by IncluiNovaLinhaFaixa, and errors go to
            ' supTrataErro.
            IncluiNovaLinhaFaixa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFaixa_RowDelete(ByVal Row As Integer)
        Try
            ' A row deleted in the grid is handled by ExcluiLinhaFaixa.
            ExcluiLinhaFaixa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFaixa_Leave()
        Try
            ' Leaving the grid runs supValidaCampo on trgFaixa.
            supValidaCampo(trgFaixa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '********************************************************************************
    'SubRotina.: Verifica se a faixa salarial possui estrutura salarial. Se tiver verifica se possui mascara e faz a formatação do codigo da faixa.
    '********************************************************************************

    Public Function EditaFaixaSalarial(
                         PEstruturaSalarial As Short,
                         PFaixaSalarial As String,
                         PEmpresa As DAODatabase,
                         PEmpresaODBC As DAODatabase) As String
        ' Looks up salary structure PEstruturaSalarial and, when a row is found, returns
        ' PFaixaSalarial formatted by supEditaMascara with that row's dsMascara. If the recordset
        ' cannot be created, the result is an empty string. If no row matches, or an error is
        ' caught, nothing is assigned and the String result is Nothing.
        Dim rs As DAORecordset
        Dim ErroCriaRs As Boolean

        Try

            'Verifica se a Estrutura Salarial foi informada
            ErroCriaRs = supCreateRecordset("SELECT * FROM SalarioEstrutura where cdEstruturaSalarial = " & PEstruturaSalarial, 0, PEmpresa, PEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, rs)

            ' A False result means no recordset was created. The function returns an empty
            ' string before rs is used or closed.
            If Not ErroCriaRs Then
                EditaFaixaSalarial = ""
                Exit Function
            End If

            Try
                ' EOF means no structure has that code. Only the first row's mask is read, since
                ' the query matches a single code.
                If Not rs.EOF Then
                    'Verifica se a estrutura salarial possui máscara e edita os campos
                    EditaFaixaSalarial = supEditaMascara(PFaixaSalarial, rs("dsMascara").Value)
                End If

            Finally
                ' Finally closes the recordset whether or not reading the mask throws, before the
                ' outer Catch reports any error.
                rs.Close()
            End Try

        Catch ex As Exception

            ' After the report the function returns without assigning a result.
            supTrataErro(Err, Nothing)
        End Try
    End Function


End Class
