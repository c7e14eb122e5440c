' Builds logical write-off records for the positions (cargos) listed in CargosTCE and saves them
' with a TCE-to-GP mapping. For each row, GerarBaixaLogicaDados finds the grouped company, loads
' the GP position and its TCE attributes through CargoDAO and appends one 'N' record. It then
' calls GerarBaixaLogicaHistoricoVagas, which appends 'H' records describing how the budgeted
' vacancy count changed and whether the position was extinguished. Rows without TCE data are
' reported in _criticas and skipped. Gravar writes the mapping table before the inherited
' GravarBaixaLogica saves everything accumulated in BaixaLogicaDados.
Imports Torravo.GP.Dominio

Public Class ImportadorCsvBaixaLogicaCargos
    Inherits ImportadorCsvBaixaLogicaBase
    Private ReadOnly _codigoEntidade As Integer
    Private ReadOnly _parametrosPorEmpresa As ImportadorCsvParametrosPorEmpresa
    Public Property CargosTCE As New List(Of TceCsvCargos)
    Sub New(arquivo As String)
        MyBase.New(arquivo)

    End Sub

    Sub New()
    End Sub

    Private Sub GerarBaixaLogicaDados()


        Dim qtdRegistros = CargosTCE.Count
        Dim dao As Global.GP.DAO.CargoDAO
        Dim ano = _competencia.Year

        dao = New Global.GP.DAO.CargoDAO(modComum.glbDatabaseEmpresaODBC)

        AtualizarValorMaximoSubProcessoJanelaProgresso(CargosTCE)

        Dim indice = 1
        For Each dt In CargosTCE
            AtualizarTextoSubProcessoJanelaProgresso(String.Format("Registro {0}/{1}: {2}", indice, qtdRegistros, dt.NomeDoCargo))

            ' First throws InvalidOperationException when no grouped company has the row's GP
            ' company code. NomeFisicoDb of the match selects the database used by both DAO calls
            ' below.
            Dim empresasAgrupadasComCargo = _empresasAgrupadas.Where(Function(x) x.Codigo = dt.EmpresaDoCargoGP).First

            Dim dadosCargo = dao.Obter(dt.CodigoDoCargoGP, empresasAgrupadasComCargo.NomeFisicoDb)

            Dim dadosTce = dao.ObterInformacoesTceSP(dt.CodigoDoCargoGP, _codigoEntidade, _competencia, empresasAgrupadasComCargo.NomeFisicoDb)

            ' Missing TCE attributes produce a critique line and skip the row while still
            ' advancing the progress counter. No 'N' or 'H' records are added for that row.
            If dadosTce Is Nothing Then
                _criticas.Add(String.Format("Não foi possível obter as informações relativas ao TCE para o cargo. Cargo: {0} - {1}", dadosCargo.CdCargo, dadosCargo.nmCargo))

                IncrementarSubProcessoJanelaProgresso()
                Continue For

            End If

            Dim empresasAgrupadas = ConcatenarEmpresaCargoFuncaoEmpresasAgrupadas(_parametrosPorEmpresa.EmpresaAgrupada, dt.EmpresaDoCargoGP, dt.CodigoDoCargoGP)

            ' A positive agent code marks the position as bonified. A vigência start later than
            ' Nothing (the default date) sets the FUNDEB flag.
            Dim bonificado = dadosTce.CdAgente > 0
            Dim receberFundeb = dadosTce.DtInicioVigencia > Nothing

            ' Thirteen semicolon-separated fields. String.Join writes the two booleans as True or
            ' False, and unset vigência dates become empty fields.
            Dim conteudo = String.Join(";", dt.EmpresaDoCargoGP, empresasAgrupadas, dadosCargo.nmCargo, dadosCargo.acumCargo, dadosTce.CdRegimeJuridicoCargoTCE,
                                   dadosTce.CdEscolaridadeCargoTCE, dadosCargo.TpCargo, dadosTce.CdFormaProvimentoCargoTCE, dadosCargo.nrCargaHoraria,
                                   bonificado, receberFundeb, If(dadosTce.DtInicioVigencia <> Nothing, dadosTce.DtInicioVigencia.ToString("dd/MM/yyyy"), String.Empty),
                                   If(dadosTce.dtTerminoVigencia <> Nothing, dadosTce.dtTerminoVigencia.ToString("dd/MM/yyyy"), String.Empty))

            ' The key is the GP company followed by the position code with no separator, so
            ' company 3 and position 45 give "345".
            Dim baixaLogicaDados As New Global.GP.Dominio.TceBaixaLogicaDados With {
                .DS_CHAVE = String.Format("{0}{1}", dt.EmpresaDoCargoGP, dadosCargo.CdCargo),
                .DS_CONTEUDO = conteudo,
                .TP_DADO = "N"c}

            Me.BaixaLogicaDados.Add(baixaLogicaDados)
            ' History records are appended right after the position's own record, so each
            ' position's 'N' record comes before its 'H' records.
            GerarBaixaLogicaHistoricoVagas(dt)
            IncrementarSubProcessoJanelaProgresso()
            indice += 1

        Next dt

    End Sub

    ''' <summary>
    ''' Walks the vacancy history in the order ObterHistoricoVagaTceSP returns it. The first row is
    ''' the baseline and is emitted as movement 1 with its full budgeted count. Each later row whose
    ''' count differs from the last emitted count becomes movement 3 (increase) or 4 (decrease)
    ''' carrying the absolute difference, and rows with an equal count are skipped. For example,
    ''' counts 10, 10, 7, 12 yield (1,10), nothing, (4,3), (3,5). A movement 2 is added at the end
    ''' when the first row has a deactivation date.
    ''' </summary>
    Private Sub GerarBaixaLogicaHistoricoVagas(cargo As TceCsvCargos)

        Dim dadosHistorico = New Global.GP.DAO.CargoDAO(modComum.glbDatabaseEmpresaODBC).ObterHistoricoVagaTceSP(cargo.CodigoDoCargoGP, cargo.EmpresaDoCargoGP, _competencia, _empresasAgrupadas)

        Dim ultimaVigencia As DateTime
        Dim nrDocumentoLegal As String

        Dim ultimoDocumentoLegal As Integer
        Dim dtDocumentoLegal_ano As Integer
        Dim ultimaTipoDeNorma As Integer

        ' baseHistoricoVaga is the count of the last emitted movement and drives the comparison.
        ' ultimoDocumentoLegal tracks the same count and becomes the quantity of the extinction
        ' record.
        Dim baseHistoricoVaga As Integer

        Dim verificarAlteracaoBaseHistoricoVaga As Boolean = False

        For Each linha In dadosHistorico

            Dim dadosBaixaLogicaHistoricoVagas_Ocupacional = String.Empty
            Dim chaveBaixaLogicaHistoricoVagas = String.Empty

            If verificarAlteracaoBaseHistoricoVaga = False Then

                ' The baseline vigência prefers the position's law date, then the history's
                ' vigência date, then the history date itself.
                If (VBLibrary.VB6Methods.IsDate6(linha.DtLeiCargo)) Then
                    ultimaVigencia = linha.DtLeiCargo

                ElseIf VBLibrary.VB6Methods.IsDate6(linha.dtVigencia) Then
                    ultimaVigencia = linha.dtVigencia

                Else
                    ultimaVigencia = linha.DtHistorico

                End If


                ' A positive year on the position's legal document selects that document's number,
                ' year and norm type; otherwise the vacancy's values are used.
                If (linha.DtAnoDocumentoLegal_CARGO > 0) Then

                    nrDocumentoLegal = linha.nrDocumentoLegal_CARGO
                    dtDocumentoLegal_ano = linha.DtAnoDocumentoLegal_CARGO
                    ultimaTipoDeNorma = linha.TipoDeNorma_CARGO

                Else

                    nrDocumentoLegal = linha.nrDocumentoLegal_VAGA
                    dtDocumentoLegal_ano = linha.DtAnoDocumentoLegal_VAGA
                    ultimaTipoDeNorma = linha.TipoDeNorma_VAGA

                End If

                verificarAlteracaoBaseHistoricoVaga = True

                baseHistoricoVaga = linha.qtVagasOrcadas
                ultimoDocumentoLegal = linha.qtVagasOrcadas

                Dim empresasAgrupadasVagas = ConcatenarEmpresaCargoFuncaoEmpresasAgrupadas(_parametrosPorEmpresa.EmpresaAgrupada, cargo.EmpresaDoCargoGP, cargo.CodigoDoCargoGP)

                dadosBaixaLogicaHistoricoVagas_Ocupacional =
                        $"{empresasAgrupadasVagas};1;{linha.qtVagasOrcadas};" &
                        $"{ultimaVigencia.ToString("dd/MM/yyyy")};{nrDocumentoLegal};" &
                        $"{dtDocumentoLegal_ano};{ultimaTipoDeNorma};"

                ' History keys concatenate company, position, the vigência date and the history
                ' date, both dates formatted as dd/MM/yyyy.
                chaveBaixaLogicaHistoricoVagas = $"{linha.CdEmpresa.ToString}" &
                                                 $"{linha.cdCargo.ToString}" &
                                                 $"{ultimaVigencia.ToString("dd/MM/yyyy")}" &
                                                 $"{linha.DtHistorico.ToString("dd/MM/yyyy")}"

            Else

                If baseHistoricoVaga = linha.qtVagasOrcadas Then
                    Continue For
                End If

                Dim alterouQuant As Integer
                Dim qtAlterada As Integer = 0

                If baseHistoricoVaga > linha.qtVagasOrcadas Then
                    alterouQuant = 4
                    qtAlterada = baseHistoricoVaga - linha.qtVagasOrcadas

                Else
                    alterouQuant = 3
                    qtAlterada = linha.qtVagasOrcadas - baseHistoricoVaga

                End If

                ' Later movements take their date from the history's vigência when it is a valid
                ' date, otherwise from the validity start. Their legal document always comes from
                ' the vacancy columns.
                If VBLibrary.VB6Methods.IsDate6(linha.dtVigencia) Then
                    ultimaVigencia = linha.dtVigencia

                Else
                    ultimaVigencia = linha.DtInicioValidade

                End If

                Dim empresasAgrupadasVagas = ConcatenarEmpresaCargoFuncaoEmpresasAgrupadas(_parametrosPorEmpresa.EmpresaAgrupada, cargo.EmpresaDoCargoGP, cargo.CodigoDoCargoGP)

                dadosBaixaLogicaHistoricoVagas_Ocupacional =
                            $"{empresasAgrupadasVagas};{alterouQuant};{qtAlterada};" &
                            $"{ultimaVigencia.ToString("dd/MM/yyyy")};{linha.nrDocumentoLegal_VAGA};" &
                            $"{linha.DtAnoDocumentoLegal_VAGA.ToString()};{linha.TipoDeNorma_VAGA.ToString()}"

                chaveBaixaLogicaHistoricoVagas = $"{linha.CdEmpresa}" &
                                                  $"{linha.cdCargo}" &
                                                  $"{ultimaVigencia.ToString("dd/MM/yyyy")}" &
                                                  $"{linha.DtHistorico.ToString("dd/MM/yyyy")}"

                ' Moving the baseline makes the next difference relative to this movement rather
                ' than to the first row.
                baseHistoricoVaga = linha.qtVagasOrcadas
                ultimoDocumentoLegal = linha.qtVagasOrcadas

            End If

            Dim baixaLogicaHistorico_Ocupacional As New Global.GP.Dominio.TceBaixaLogicaDados With {
                .DS_CHAVE = chaveBaixaLogicaHistoricoVagas,
                .DS_CONTEUDO = dadosBaixaLogicaHistoricoVagas_Ocupacional,
                .TP_DADO = "H"c}

            BaixaLogicaDados.Add(baixaLogicaHistorico_Ocupacional)

        Next

        ' Only the first history row's deactivation date is checked. A value later than the
        ' default date adds the extinction record, whose quantity is the last emitted count and
        ' whose legal document comes from the position's extinction fields.
        If dadosHistorico.Count > 0 AndAlso dadosHistorico(0).dtDesativacao > Nothing Then

            Dim hiistorico = dadosHistorico(0)
            Dim empresasAgrupadasExtincaoCargo = ConcatenarEmpresaCargoFuncaoEmpresasAgrupadas(_parametrosPorEmpresa.EmpresaAgrupada, cargo.EmpresaDoCargoGP, cargo.CodigoDoCargoGP)

            Dim dadosBaixaLogicaExtincao_Ocupacional =
                        $"{empresasAgrupadasExtincaoCargo};2;" &
                        $"{ultimoDocumentoLegal};{hiistorico.dtDesativacao.ToString("dd/MM/yyyy")};" &
                        $"{hiistorico.nrDocumentoLegalExtincao_CARGO};{hiistorico.DtAnoDocumentoLegalExtincao_CARGO.ToString()};" &
                        $"{hiistorico.TipoDeNorma_CARGO.ToString()}"

            ' The extinction key leaves out the history date and holds only company, position and
            ' deactivation date.
            Dim chaveBaixaLogicaExtincao_Ocupacional = $"{hiistorico.CdEmpresa}" &
                                                     $"{hiistorico.cdCargo}" &
                                                     $"{hiistorico.dtDesativacao.ToString("dd/MM/yyyy")}"


            Dim baseBaixaLogicaExtincao_Ocupacional As New Global.GP.Dominio.TceBaixaLogicaDados With {
                .DS_CHAVE = chaveBaixaLogicaExtincao_Ocupacional,
                .DS_CONTEUDO = dadosBaixaLogicaExtincao_Ocupacional,
                .TP_DADO = "H"c}

            BaixaLogicaDados.Add(baseBaixaLogicaExtincao_Ocupacional)

        End If

    End Sub

    ''' <summary>
    ''' Saves the mapping before the accumulated write-off records.
    ''' </summary>
    Public Overrides Sub Gravar()
        GravarDePara()
        GravarBaixaLogica()
    End Sub

    Private Sub GravarDePara()
        Dim dao As New Global.GP.DAO.TceSpImportacaoCsvCargoFuncaoDAO(modComum.glbDatabaseEmpresaODBC)
        Dim list As New List(Of Global.GP.Dominio.TceSpImportacaoCsvCargoFuncao)

        ' Each CSV position becomes one mapping row of type 'C', linking the TCE code and name to
        ' the GP company and position.
        list.AddRange(CargosTCE.Select(Function(x) New Global.GP.Dominio.TceSpImportacaoCsvCargoFuncao With {
                                           .CodigoTce = x.CodigoDoCargo,
                                           .NomeTce = x.NomeDoCargo,
                                           .EmpresaGp = x.EmpresaDoCargoGP,
                                           .CodigoGp = x.CodigoDoCargoGP,
                                           .Tipo = "C"c
                                           }))

        dao.IncluirLista(list, "TCSPImportacaoCsvCargosFuncoes")
    End Sub

End Class
