' Customizes the main MDI window's button bar for one module. Inicializa captures global database
' and expiration values, then builds a clsPersonalizaBarraBotao from the release, user, INI path
' and several ODBC databases. AjustaBarraBotoes can first record the current buttons through that
' object. It then loads the user's saved configuration into a container and applies visibility and
' separators, with a permission check on each visible button. MostraJanelaPersonalizacaoBotoes
' reapplies the bar only after the customization screen succeeds. Inicializa must run before the
' other public methods because they use glfObjeto. Dispose writes the captured globals back.
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Class PersonalizacaoBarraBotoes
    Implements IDisposable

    ''' <summary>
    ''' Copy of glbDataBaseODBC taken in Inicializa. On Dispose it is written back to the global
    ''' only when it is not Nothing.
    ''' </summary>
    Private glfDataBase As DAODatabase
    Private glfObjeto As clsPersonalizaBarraBotao
    ''' <summary>
    ''' Read by funAjustaBarra, which maps it to a system for the per-button access check.
    ''' </summary>
    Private glfModulo As enumModulo
    ''' <summary>
    ''' Copy of glbDtExpiracao. An empty value means nothing is restored on Dispose.
    ''' </summary>
    Private glfdtExpiracao As String

    Public Sub New()
        Me.glfdtExpiracao = ""
    End Sub

    ''' <summary>
    ''' False copies the globals into the fields. True writes the fields back, skipping a Nothing
    ''' database or an empty date so an unset copy never overwrites the globals.
    ''' </summary>
    Private Sub subTrataValorVariaveisGlobais(ByVal parRetornaValor As Boolean)

        If parRetornaValor = False Then
            glfDataBase = glbDataBaseODBC
            glfdtExpiracao = glbDtExpiracao
        Else
            If Not glfDataBase Is Nothing Then
                glbDataBaseODBC = glfDataBase
            End If
            If glfdtExpiracao <> "" Then
                glbDtExpiracao = glfdtExpiracao
            End If
        End If

    End Sub

    '******************************************************************
    'TÍTULO:    inicializa()
    'OBJETIVO:  Inicializar objeto que realiza a personalização da barra de botões no cp
    Public Function Inicializa(ByVal parModulo As enumModulo) As Boolean

        ' The globals are captured before the error handler is installed and before the module is
        ' stored.
        subTrataValorVariaveisGlobais(False)

        glfModulo = parModulo

        ' Any exception raised from here jumps to PROC_ERR. A False result from
        ' glfObjeto.Inicializa also falls through to PROC_ERR, so both cases show the same message
        ' and return False.
        On Error GoTo PROC_ERR

        glfObjeto = New clsPersonalizaBarraBotao

        If glfObjeto.Inicializa(fugRetornaNumeroRelease, _
                                glbcdUsuarioAutentica, _
                                parModulo, _
                                glbCaminhoDiretorio & "\CPODBC.INI", _
                                glbDataBaseCPODBC, _
                                glbDataBaseSTODBC, _
                                glbDataBaseORODBC, _
                                glbDataBaseTCODBC, _
                                glbDatabaseMvtoODBC, _
                                glbDataBasePAODBC, _
                                glbDataBaseIAODBC) Then
            Inicializa = True
            Exit Function
        End If

PROC_ERR:

    supSMsgBox("Não foi possível carregar a tela de Personalização da Barra de Botões.", vbOKOnly + vbInformation)
    Inicializa = False

End Function

''' <summary>
''' Releases the customization object, then restores the captured globals. It runs from
''' Dispose(Boolean) on every call.
''' </summary>
Private Sub Class_Terminate_VB6()
    
    Me.glfObjeto = Nothing
    subTrataValorVariaveisGlobais(True)

End Sub

Private Function funBotaoVisivel(ByVal parNomeBotao As String, ByVal parTag As String) As Boolean

    Dim bolVisivel As Boolean


    bolVisivel = True

    If parTag = "@@" Or parTag = "" Then
        bolVisivel = False
    Else
        Select Case CInt(Replace(parTag, "@", ""))
            Case 3001, 3002, 3007, 3008, 3011, 3013

                bolVisivel = False
        End Select
    End If

    If bolVisivel = True Then
        bolVisivel = fugVerificaPermissaoOrcamentoBase(Replace(parTag, "@", ""))
    End If


    funBotaoVisivel = bolVisivel

End Function

''' <summary>
''' With False, it returns True without touching anything, so AjustaBarraBotoes goes straight to
''' loading the configuration. Otherwise it builds one container row per bar button and hands the
''' rows to GravaBarraBotoes.
''' </summary>
Private Function funInsereBarraBotoes(ByVal parInsereBotoes As Boolean) As Boolean

    Dim intIndice As Short
    Dim ctnListaBotao As clsContainer


    If parInsereBotoes = False Then
        funInsereBarraBotoes = True
        Exit Function
    End If

    On Error GoTo PROC_ERR

    ctnListaBotao = New clsContainer

    '//Monta container com os parametros necessários para atualizar os botões
    ctnListaBotao.AddField("NOME_BOTAO", enuContainerDataType.succontainerfld_string)
    ctnListaBotao.AddField("VISIVEL", enuContainerDataType.succontainerfld_boolean)
    ctnListaBotao.AddField("TAG", enuContainerDataType.succontainerfld_string)
    ctnListaBotao.AddField("SEPARADOR", enuContainerDataType.succontainerfld_boolean)

    ' The bar's Buttons collection is indexed from 1 to Count.
    For intIndice = 1 To fugMdiPrincipal().sbbButtonBar.Buttons.Count
        ctnListaBotao.Insert()

        ctnListaBotao.FieldByName("NOME_BOTAO").AsString = fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Name
        ctnListaBotao.FieldByName("TAG").AsString = fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Tag
        ctnListaBotao.FieldByName("SEPARADOR").AsBoolean = fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).SeparatorAfter
        ' Defaults to hidden. Only tags other than "@@" are evaluated, and an empty tag still
        ' comes out False from funBotaoVisivel.
        ctnListaBotao.FieldByName("VISIVEL").AsBoolean = False

        If ctnListaBotao.FieldByName("TAG").AsString <> "@@" Then
            ctnListaBotao.FieldByName("VISIVEL").AsBoolean = funBotaoVisivel(ctnListaBotao.FieldByName("NOME_BOTAO").AsString, _
                                                                             ctnListaBotao.FieldByName("TAG").AsString)
        End If

    Next intIndice

    ' Only a True result from GravaBarraBotoes succeeds. False falls into PROC_ERR and shows the
    ' error message.
    If glfObjeto.GravaBarraBotoes(ctnListaBotao) = True Then
        funInsereBarraBotoes = True
        Exit Function
    End If

PROC_ERR:

    supSMsgBox("Não foi possível carregar as personalizações da barra de botões.", vbOKOnly + vbInformation)
    funInsereBarraBotoes = False

End Function

''' <summary>
''' Fills the caller's container through CarregaConfiguracoesUsuario. A False result or an exception
''' is passed to TratamentoExcecoes, and the function returns False.
''' </summary>
Private Function funRetornaConfiguracaoBarraBotoes(ByVal parListaBotoes As clsContainer) As Boolean

    Try

        If glfObjeto.CarregaConfiguracoesUsuario(parListaBotoes) = False Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível carregar as personalizações da barra de botões.")
            funRetornaConfiguracaoBarraBotoes = False
            Exit Function
        End If

        funRetornaConfiguracaoBarraBotoes = True

    Catch ex As Exception

        TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        funRetornaConfiguracaoBarraBotoes = False

    End Try

End Function

''' <summary>
''' Maps a module to the system whose permissions govern the shared bar. The CPWIN modules and
''' MODULO_ADM_DESPESA both give TORRAVO_CP, and any unlisted module gives 0.
''' </summary>
Private Function funRetornaSistema(ByVal parModulo As enumModulo) As enumSistema

    '//Barra de botões é comum ao sistema, obtém o sistema correspondente ao módulo
    Select Case parModulo

        Case enumModulo.MODULO_CPWIN, _
       enumModulo.MODULO_CPWIN7, _
       enumModulo.MODULO_CPWINADM

            funRetornaSistema = enumSistema.TORRAVO_CP

        Case enumModulo.MODULO_ORCETIL, _
            enumModulo.MODULO_PLLDO, _
            enumModulo.MODULO_PLLOA, _
            enumModulo.MODULO_PLPPA

            funRetornaSistema = enumSistema.TORRAVO_PL

        Case enumModulo.MODULO_IAWIN

            funRetornaSistema = enumSistema.TORRAVO_IA

        Case enumModulo.MODULO_STWIN

            funRetornaSistema = enumSistema.TORRAVO_ST

        Case enumModulo.MODULO_RFFIW

            funRetornaSistema = enumSistema.TORRAVO_RF

        Case enumModulo.MODULO_ADM_DESPESA

            funRetornaSistema = enumSistema.TORRAVO_CP

        Case Else

            funRetornaSistema = 0

    End Select

End Function

''' <summary>
''' For each bar button whose name Locate finds, it sets visibility and the separator from the
''' located row. Only the value "S" counts as true. Buttons that are not found keep their current
''' state. The function always returns True.
''' </summary>
Private Function funAjustaBarra(ByVal parListaBotoes As clsContainer) As Boolean

    Dim intIndice As Short
    Dim strTagPermissao As String


    strTagPermissao = ""

    For intIndice = 1 To fugMdiPrincipal().sbbButtonBar.Buttons.Count

        If parListaBotoes.Locate("NOME_BOTAO", fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Name) = True Then

            fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Visible = (parListaBotoes.FieldByName("VISIVEL").AsString = "S")
            fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).SeparatorAfter = (parListaBotoes.FieldByName("SEPARADOR").AsString = "S")

            If fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Visible = True Then
                strTagPermissao = Replace(fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Tag, "@", "")
                If strTagPermissao = "" Then
                    strTagPermissao = "0"
                End If
                ' A visible button then also needs user access. Its tag with "@" removed is the
                ' permission key, and an empty key becomes "0", so a "@@" tag is checked as "0".
                fugMdiPrincipal().sbbButtonBar.Buttons(intIndice).Visible = fugUsuarioPossuiAcesso(funRetornaSistema(Me.glfModulo), strTagPermissao, True)
            End If

        End If

    Next intIndice

    funAjustaBarra = True

End Function


'******************************************************************
'TÍTULO:    MostraJanela()
'OBJETIVO:  Exibe o formulário de personalização da barra de botões
'VERSÃO:     1.0    DATA: 01/2004
Public Function MostraJanelaPersonalizacaoBotoes(ByVal parTamanhoMDI As Integer) As Boolean

    Try

        ' Reapplies the bar only when the screen returns True. It passes False so the current
        ' buttons are not recorded again, only reloaded and applied.
        If glfObjeto.MostraTelaPersonalizacao(parTamanhoMDI) Then
            Call AjustaBarraBotoes(False)
        End If

    Catch ex As Exception

        sugTrataMensagensSistema(ex)

    End Try

End Function


''' <summary>
''' Runs record, load and apply in that order, and the first False stops the chain. A new container
''' is used on each call.
''' </summary>
Public Function AjustaBarraBotoes(Optional ByVal parInsereBotoes As Boolean = True) As Boolean

    Dim ctnListaBotao As clsContainer

    ctnListaBotao = New clsContainer

    If funInsereBarraBotoes(parInsereBotoes) = False Then
        AjustaBarraBotoes = False
    ElseIf funRetornaConfiguracaoBarraBotoes(ctnListaBotao) = False Then
        AjustaBarraBotoes = False
    ElseIf funAjustaBarra(ctnListaBotao) = False Then
        AjustaBarraBotoes = False
    Else
        AjustaBarraBotoes = True
    End If

End Function

Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Dispose(Boolean) ignores its flag and always runs the restore, so a second Dispose writes
    ' the same captured globals back again.
    Dispose(True)
    GC.SuppressFinalize(Me)
End Sub

Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    Class_Terminate_VB6()

End Sub

End Class
