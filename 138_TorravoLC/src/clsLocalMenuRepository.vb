' Builds text paths that name where a menu entry sits in the application. Process-phase entries
' all go through MontaLocalMenuProcesso, which turns four enum values into text through
' clsEnumValueUtils.BuscaDescricao. The Public and Friend wrappers fix the module to LC and the
' script type to FaseProcesso, and choose the script phase; the 14133 and 8666 variants differ
' only in that phase. Registration and report entries skip the helper and format a literal path
' around a single module description instead.
Imports [AS].Comum

Public Class clsLocalMenuRepository

    ''' <summary>
    ''' Private, so the wrappers below are the only way callers reach this format; each wrapper
    ''' supplies one fixed combination of the four enum values.
    ''' </summary>
    Private Shared Function MontaLocalMenuProcesso(menuFaseProcesso As clsFasesProcessoService.enuMenuFaseProcesso,
                                                   moduloLC As enuModulosLC,
                                                   tipoRoteiro As enuTipoRoteiro,
                                                   faseRoteiro As enuFaseRoteiro) As String

        ' The menu option's description is used twice: once as the label and again as the last
        ' segment of the path.
        Dim strFaseMenu As String = clsEnumValueUtils.BuscaDescricao(menuFaseProcesso)
        Dim strModulo As String = clsEnumValueUtils.BuscaDescricao(moduloLC)
        Dim strTipoRoteiro As String = clsEnumValueUtils.BuscaDescricao(tipoRoteiro)
        Dim strFaseRoteiro As String = clsEnumValueUtils.BuscaDescricao(faseRoteiro)

        ' Placeholder {4} repeats strFaseMenu. With descriptions A, B, C and D for menu option,
        ' module, script type and script phase, the result is "A (B/C/D/A)".
        Return String.Format("{0} ({1}/{2}/{3}/{4})", strFaseMenu, strModulo, strTipoRoteiro, strFaseRoteiro, strFaseMenu)

    End Function

    ''' <summary>
    ''' Each 14133/8666 pair names the same menu option and differs only in the script phase. Here
    ''' it is FasePreparatoria, against FaseInterna in the 8666 variant below.
    ''' </summary>
    Public Shared Function LocalMenuComissaoLicitacao14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.ComissaoLicitacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FasePreparatoria)
    End Function

    Public Shared Function LocalMenuComissaoLicitacao8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.ComissaoLicitacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseInterna)
    End Function

    Public Shared Function LocalMenuAdjudicacao14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Adjudicacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuAdjudicacao8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Adjudicacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    ''' <summary>
    ''' DeliberacaoSuperior pairs Encerramento with FaseInterna for 8666. Homologacao,
    ''' AnulacaoProcesso and RevogacaoProcesso instead pair Encerramento with FaseExterna.
    ''' </summary>
    Public Shared Function LocalMenuDeliberacaoSuperior14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.DeliberacaoSuperior,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuDeliberacaoSuperior8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.DeliberacaoSuperior,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseInterna)
    End Function

    Public Shared Function LocalMenuHomologacao14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Homologacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuHomologacao8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Homologacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    ''' <summary>
    ''' Publicacao, PublicacaoHomologacao, Adjudicacao and SuspensaoProcesso are also handled by
    ''' clsFaseRoteiroService.RetornarFaseRoteiro. The phases passed here match what it returns for
    ''' the same law, so changing one side alone makes the two disagree.
    ''' </summary>
    Public Shared Function LocalMenuPublicacao14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Publicacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.DivulgacaoEditalLicitacao)
    End Function

    Public Shared Function LocalMenuPublicacao8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Publicacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseInterna)
    End Function

    Public Shared Function LocalMenuPublicacaoHomologacao14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.PublicacaoHomologacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuPublicacaoHomologacao8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.PublicacaoHomologacao,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    Public Shared Function LocalMenuAnulacaoProcesso14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.AnulacaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuAnulacaoProcesso8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.AnulacaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    Public Shared Function LocalMenuRevogacaoProcesso14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.RevogacaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Encerramento)
    End Function

    Public Shared Function LocalMenuRevogacaoProcesso8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.RevogacaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    ''' <summary>
    ''' Friend limits these wrappers to the same assembly, unlike the Public ones. Under 14133,
    ''' suspension sits in Recursal, and under 8666 in FaseExterna.
    ''' </summary>
    Friend Shared Function LocalMenuSuspensaoProcesso14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.SuspensaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.Recursal)
    End Function

    Friend Shared Function LocalMenuSuspensaoProcesso8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.SuspensaoProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseExterna)
    End Function

    ''' <summary>
    ''' ReciboEntrega has only an 8666 variant, placed in FaseInterna.
    ''' </summary>
    Friend Shared Function LocalMenuReciboEntrega8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.ReciboEntrega,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseInterna)
    End Function

    ''' <summary>
    ''' EditalProcesso uses the same phases as ComissaoLicitacao: FasePreparatoria here and
    ''' FaseInterna for 8666.
    ''' </summary>
    Friend Shared Function LocalMenuEdital14133() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.EditalProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FasePreparatoria)
    End Function

    Friend Shared Function LocalMenuEdital8666() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.EditalProcesso,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.FaseInterna)
    End Function

    ''' <summary>
    ''' Evento, ManutencaoProcessoSC and Anexos use MenuAuxiliar instead of a law-specific phase, so
    ''' each has one variant with no 14133/8666 suffix.
    ''' </summary>
    Public Shared Function LocalMenuEventoTCERS() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Evento,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.MenuAuxiliar)
    End Function

    Public Shared Function LocalMenuManutencaoProcessoSC() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.ManutencaoProcessoSC,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.MenuAuxiliar)
    End Function

    Public Shared Function LocalMenuAnexoProcesso() As String
        Return MontaLocalMenuProcesso(clsFasesProcessoService.enuMenuFaseProcesso.Anexos,
                                      enuModulosLC.LC, enuTipoRoteiro.FaseProcesso, enuFaseRoteiro.MenuAuxiliar)
    End Function

    ''' <summary>
    ''' Registration entries bypass MontaLocalMenuProcesso. The path is a literal with only the
    ''' description of enuModulosLC.[AS] inserted as its first segment, and the label is not
    ''' repeated at the end.
    ''' </summary>
    Public Shared Function LocalMenuCadastroFinalidadeProcesso() As String

        Return String.Format("Finalidade do Processo ({0}/Cadastros/Processo/Finalidade (Natureza do Objeto))", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroRegimeContratacaoProcesso() As String

        Return String.Format("Regime de Contratação ({0}/Cadastros/Processo/Regime de Contratação)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoEspecial() As String

        Return String.Format("Comissão Especial de Licitação ({0}/Cadastros/Comissão de Licitação/Comissão de Contratação/Especial)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoPermanente() As String

        Return String.Format("Comissão Permanente de Licitação ({0}/Cadastros/Comissão de Licitação/Comissão de Contratação/Permanente)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoAgenteContratacao() As String

        Return String.Format("Agente de Contratação ({0}/Cadastros/Comissão de Licitação/Agente de Contratação)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoPregoeiroOficial() As String

        Return String.Format("Pregoeiro Oficial ({0}/Cadastros/Comissão de Licitação/Pregoeiro Oficial)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoLeiloeiroOficial() As String

        Return String.Format("Leiloeiro Oficial ({0}/Cadastros/Comissão de Licitação/Leiloeiro/Oficial)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    Public Shared Function LocalMenuCadastroComissaoServidorDesignado() As String

        Return String.Format("Servidor Designado ({0}/Cadastros/Comissão de Licitação/Servidor Designado)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.[AS]))

    End Function

    ''' <summary>
    ''' This is the only entry built on enuModulosLC.SC and placed under Relatórios rather than
    ''' Cadastros.
    ''' </summary>
    Public Shared Function LocalMenuTitularUnidadeGestoraFENRETEC() As String

        Return String.Format("Titular da Unidade Gestora ({0}/Relatórios/Prestação de Contas/Titular da Unidade Gestora)", clsEnumValueUtils.BuscaDescricao(enuModulosLC.SC))

    End Function

End Class
