' Scales six global accumulated values by the economic indicator set for the employee's branch,
' using the quote dated at a given competence. It runs only once glcCotacaoFinal is set and
' updates glcValorAux3P, 3PC, 3PD, 3D, 3DC and 3DD in place, so callers must fill them first.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports GP.Dominio
Imports LayoutsESocial.eSocial_v1_1
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.DAO

Partial Public Module modCALCULO

    ''' <summary>
    ''' PdtCompetVerbaMedia is formatted as a month/day/year date literal to pick the quote row.
    ''' </summary>
    Public Sub MediaCorrecao(PdtCompetVerbaMedia)

        ' With no final quote, nothing is corrected and the six values keep their amounts.
        If glcCotacaoFinal <> 0 Then
            glbSQL = "SELECT Cotacao.vlCotacao, IndicadorEconomico.dsIndicador "
            glbSQL = glbSQL + " From Filial, IndicadorEconomico, Cotacao"
            glbSQL = glbSQL & (" Where Filial.CdFilial=" & sncFuncionario("cdFilial").Value)
            glbSQL = glbSQL + " and (IndicadorEconomico.tpIndicador='M'"
            glbSQL = glbSQL + "  and IndicadorEconomico.cdIndicador = Filial.cdIndicadorMedia)"
            glbSQL = glbSQL + " and (Cotacao.cdIndicador = IndicadorEconomico.cdIndicador"
            glbSQL = glbSQL + "  and Cotacao.dtCotacao=#" & VB6Methods.Format6(PdtCompetVerbaMedia, "mm/dd/yyyy", 0, 0) & "#)"

            ' The body runs when supCreateRecordset yields True (-1), since Not then gives 0.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                With glbSnapShot
                    If Not (.EOF) Then
                        ' If no row is found or the quote is zero or less, all values stay
                        ' unchanged, which also avoids dividing by zero below.
                        If glbSnapShot("VlCotacao").Value > 0 Then
                            If UCase(Trim(glbSnapShot("dsIndicador").Value)) = "IGPM" Then
                                ' For IGPM the quote is an index level, so the factor is final
                                ' over dated quote: 120 / 100 gives 1.2.
                                glcValorAux3P = glcValorAux3P * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                                glcValorAux3PC = glcValorAux3PC * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                                glcValorAux3PD = glcValorAux3PD * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                                glcValorAux3D = glcValorAux3D * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                                glcValorAux3DC = glcValorAux3DC * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                                glcValorAux3DD = glcValorAux3DD * (glcCotacaoFinal / glbSnapShot("VlCotacao").Value)
                            Else
                                ' Any other indicator is read as a percentage, so a quote of 2.5
                                ' multiplies each value by 1.025.
                                glcValorAux3P = glcValorAux3P * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                                glcValorAux3PC = glcValorAux3PC * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                                glcValorAux3PD = glcValorAux3PD * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                                glcValorAux3D = glcValorAux3D * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                                glcValorAux3DC = glcValorAux3DC * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                                glcValorAux3DD = glcValorAux3DD * ((glbSnapShot("VlCotacao").Value / 100) + 1)
                            End If
                        End If
                    End If
                    ' Closes the shared snapshot whether or not a row was found.
                    .Close()
                End With
            End If
        End If
    End Sub
End Module
