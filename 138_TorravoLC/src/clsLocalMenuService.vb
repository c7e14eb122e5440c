''' <summary>
''' Maps licensing-process screens to menu-location strings held in clsLocalMenuRepository, exposing
''' each as a shared function so callers never reach the repository directly. The ten law-dependent
''' functions pass leiLicitacao and utilizaRitoProcessualLei14133 unchanged to
''' clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133. When that returns True they give
''' back the repository's 14133 variant, and otherwise its 8666 variant. The other functions forward
''' to a single repository entry, except RetornaLocalMenuCadastroComissaoLicitacao, which chooses by
''' a one-letter commission type. No state is held, so the functions can be called in any order.
''' </summary>
Public Class clsLocalMenuService
    ''' <summary>
    ''' Both arguments are only forwarded. The choice of rite lives entirely in
    ''' clsProcessoLicitatorioService, so changing that rule changes every law-dependent function
    ''' here at once.
    ''' </summary>
    Public Shared Function RetornaLocalMenuComissaoLicitacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                             utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuComissaoLicitacao14133()
        Else
            Return clsLocalMenuRepository.LocalMenuComissaoLicitacao8666()
        End If

    End Function

    ''' <summary>
    ''' Uses the same two-way choice as the commission menu. Each function repeats the If/Else
    ''' rather than sharing a helper, so a third rite would need an edit in every one of them.
    ''' </summary>
    Public Shared Function RetornaLocalMenuAdjudicacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                       utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuAdjudicacao14133()
        Else
            Return clsLocalMenuRepository.LocalMenuAdjudicacao8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuDeliberacaoSuperior(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                               utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuDeliberacaoSuperior14133()
        Else
            Return clsLocalMenuRepository.LocalMenuDeliberacaoSuperior8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuHomologacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                       utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuHomologacao14133()
        Else
            Return clsLocalMenuRepository.LocalMenuHomologacao8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuPublicacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                      utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuPublicacao14133()
        Else
            Return clsLocalMenuRepository.LocalMenuPublicacao8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuPublicacaoHomologacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                                 utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuPublicacaoHomologacao14133()
        Else
            Return clsLocalMenuRepository.LocalMenuPublicacaoHomologacao8666()
        End If

    End Function

    ''' <summary>
    ''' Maps to the repository's AnulacaoProcesso pair even though the service name leaves out
    ''' Processo, so search for both spellings when tracing callers.
    ''' </summary>
    Public Shared Function RetornaLocalMenuAnulacao(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                                 utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuAnulacaoProcesso14133()
        Else
            Return clsLocalMenuRepository.LocalMenuAnulacaoProcesso8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuRevogacaoProcesso(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                                 utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuRevogacaoProcesso14133()
        Else
            Return clsLocalMenuRepository.LocalMenuRevogacaoProcesso8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuSuspensaoProcesso(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                             utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuSuspensaoProcesso14133()
        Else
            Return clsLocalMenuRepository.LocalMenuSuspensaoProcesso8666()
        End If

    End Function

    Public Shared Function RetornaLocalMenuEdital(leiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                                                  utilizaRitoProcessualLei14133 As Boolean) As String

        If clsProcessoLicitatorioService.UtilizaRitoProcesssualLei14133(leiLicitacao, utilizaRitoProcessualLei14133) Then
            Return clsLocalMenuRepository.LocalMenuEdital14133()
        Else
            Return clsLocalMenuRepository.LocalMenuEdital8666()
        End If

    End Function

    ''' <summary>
    ''' This function and the parameterless ones after it take no law arguments. They return the
    ''' same location whatever rite the process follows.
    ''' </summary>
    Public Shared Function RetornaLocalMenuEventoTCERS() As String

        Return clsLocalMenuRepository.LocalMenuEventoTCERS()

    End Function

    Public Shared Function RetornaLocalMenuManutencaoProcessoSC() As String

        Return clsLocalMenuRepository.LocalMenuManutencaoProcessoSC()

    End Function

    Public Shared Function RetornaLocalMenuAnexoProcesso() As String

        Return clsLocalMenuRepository.LocalMenuAnexoProcesso()

    End Function

    ''' <summary>
    ''' Always returns the 8666 receipt location and makes no 14133 check. Processes on either rite
    ''' therefore get the same receipt menu.
    ''' </summary>
    Public Shared Function RetornaLocalMenuReciboEntrega() As String

        Return clsLocalMenuRepository.LocalMenuReciboEntrega8666()

    End Function

    ''' <summary>
    ''' The service name is spelled Finalidae while the repository method is spelled Finalidade, and
    ''' callers must use the service spelling.
    ''' </summary>
    Public Shared Function RetornaLocalMenuCadastroFinalidaeProcesso() As String

        Return clsLocalMenuRepository.LocalMenuCadastroFinalidadeProcesso()

    End Function

    Public Shared Function RetornaLocalMenuCadastroRegimeContratacaoProcesso() As String

        Return clsLocalMenuRepository.LocalMenuCadastroRegimeContratacaoProcesso()

    End Function

    ''' <summary>
    ''' Each of the letters P, E, G, S, L and C selects one commission registration location. Any
    ''' other value returns an empty string instead of raising an error, so callers must treat "" as
    ''' no menu; for example, tipoComissao "X" gives "". Nothing is compared as an empty string and
    ''' also falls to Case Else. A padded value such as "P " matches no case.
    ''' </summary>
    Public Shared Function RetornaLocalMenuCadastroComissaoLicitacao(tipoComissao As String) As String

        Select Case tipoComissao

            Case "P"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoPermanente()

            Case "E"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoEspecial()

            Case "G"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoPregoeiroOficial()

            Case "S"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoServidorDesignado()

            Case "L"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoLeiloeiroOficial()

            Case "C"

                Return clsLocalMenuRepository.LocalMenuCadastroComissaoAgenteContratacao()

            Case Else

                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Like the other parameterless wrappers, its result does not depend on law or commission type.
    ''' </summary>
    Public Shared Function RetornaLocalMenuTitularUnidadeGestoraFENRETEC() As String

        Return clsLocalMenuRepository.LocalMenuTitularUnidadeGestoraFENRETEC()

    End Function

End Class
