''' <summary>The record kinds of a file layout's sections (frmFormatacaoArquivo's subParametroCampo:
''' 1 header, 2 detail, 3 trailer).</summary>
Public Enum enuTela
    header = 1
    detalhe = 2
    trailer = 3
End Enum

''' <summary>How the real-margin calculation takes its discounts (the options 124's
''' clsParametroMargemRealBLL lists: 1 all, 2 by priority, 3 only while there is balance).</summary>
Public Enum OpcaDescontotipo
    SomenteDescontaTodas = 1
    SomenteDesconta_ate_Prioridade = 2
    SomenteSeTemSaldo = 3
End Enum

''' <summary>The worker categories of the GPS guide (102's clrEmissaoGps: 1 employees, 2 the
''' individual contributors).</summary>
Public Enum eTipoTrabalhador
    tpAutonomo = 2
End Enum

''' <summary>The eSocial leave motives the S-2230 layout gives by itself (eSocial table 18:
''' 17, maternity leave).</summary>
Public Enum TipoLicenca
    TIPO_LICENCA_MATERNIDADE = 17
End Enum

''' <summary>The leave screen's kind a TCE trigger gives the leave (ITriggerTCE.BuscaTipoAfastamentoTela):
''' the plain record's, 0, as every trigger with no screen of its own returns.</summary>
Public Enum TipoTelaAfastamento
    Ficha = 0
End Enum

''' <summary>The kinds of the rejected pay items' history (HistoricoVerbaRejeitada.INDICADOR_TIPO): the
''' real margin's, 1, the kind clsHistoricoVerbaRejeitadaBLL takes when none is set.</summary>
Public Enum enuIndicadorTipo
    MargemReal = 1
End Enum

''' <summary>The legal act movement kinds (AtoTipoMovimento) the cedência screen books: 5, as
''' clrMovimentoCedencia sets glbcdTipoMovimentoAto for a cession.</summary>
Public Enum enuTpMoviPrinc
    Cedencia = 5
End Enum

Partial Module modComum

    ''' <summary>The company database's file name, in the company's folder (0007\GPCETIL.MDB, as
    ''' frmDataFolha's backup lists it).</summary>
    Public glbNomeBancoDadosGP As String = "GPCETIL"

    ''' <summary>The date format of the #...# literals of the program's SQL (month first).</summary>
    Public Const gblFormatoUS As String = "mm/dd/yyyy"

    ' The Win32 codes of the keys and menus that modGPLIB (GetKeyState) and modMenuEspecifico
    ' (GetMenuString) pass.
    Public Const VK_TAB As Integer = 9
    Public Const VK_SHIFT As Integer = 16
    Public Const MF_BYPOSITION As Integer = &H400

    ''' <summary>clsContainerDB's delete service as the transfer screens name it (121).</summary>
    Public Const DB_APAGAR As enumContainerDBServico = enumContainerDBServico.enuDelete

    ''' <summary>parValor as a SQL text literal: between single quotes, its own quotes doubled
    ''' (clsMovimentoContabil: dsConteudo = 'Sim').</summary>
    Public Function GblSTR(ByVal parValor As Object) As String
        Return "'" & Replace(CStr(parValor), "'", "''") & "'"
    End Function

End Module
