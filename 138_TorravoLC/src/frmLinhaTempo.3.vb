' Drives a timeline form of contractual instruments for one bidding process. AmbienteIntegrado
' reads pipe-separated parameters, chooses the process, sets which menu items and filter
' checkboxes are visible, and shows the form. Filter choices live in two sets of form fields: the
' glfMostra_ values being edited and the glfSit_Atual_ values last applied. subControlaCheckBox
' either commits the first set into the second or restores the checkboxes from the second, using
' the string keys held in the constants. Helpers open a modal calendar through globals shared with
' modLCLIB, format month names and money values, and set the list's date ordering. Every method
' reports exceptions in a message box instead of rethrowing.
#Region " Option "

Option Explicit On
Option Strict On

#End Region

Imports SULibrary
Imports [AS].Comum

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

#Region " Controles "

#End Region ' Controles

#Region " Constantes "

    ''' <summary>
    ''' Keys passed to subMarcaDesmarcaOpcoesFiltro to pick out each document-type filter option.
    ''' </summary>
    Private Const CNT_PEDEMPENHO As String = "PedEmpenho"
    Private Const CNT_PEDEMPENHOCOMPLEMENTAR As String = "PedEmpenhoComplementar"
    Private Const CNT_CONTRATO As String = "Contrato"
    Private Const CNT_CARTACONTRATO As String = "CartaContrato"
    Private Const CNT_TERMOADITIVO As String = "TermoAditivo"
    Private Const CNT_PUBCONTRATOS As String = "PubContratos"
    Private Const CNT_PUBTERMOADITIVO As String = "PubTermoAditivo"
    Private Const CNT_PUBCARTACONTRATO As String = "PubCartaContrato"
    Private Const CNT_AUTORIZACAOCOMPRAS As String = "AutorizacaoCompras"
    Private Const CNT_ORDEMEXECUCAOSERVICOS As String = "OrdemExecucaoServicos"
    Private Const CNT_SUSPENSAOCONTRATO As String = "SuspensaoContrato"
    Private Const CNT_CANCELAMENTOCONTRATO As String = "CancelamentoContrato"
    Private Const CNT_RESCISAOCONTRATOS As String = "RescisaoContratos"
    Private Const CNT_REAJUSTECONTRATOS As String = "ReajusteContratos"
    Private Const CNT_ATA As String = "Ata" 'LC-003815
    Private Const CNT_TERMOADITIVOATAREGISTROPRECO As String = "TermoAditivoAtaRegistroPreco"

    Private Const CNT_PUBTERMOADITIVOATAREGISTROPRECO As String = "PubTermoAditivoAtaRegistroPreco"
    Private Const CNT_PUBRESCISAOCONTRATUAL As String = "PubRescisaoContratual"
    Private Const CNT_PUBATAREGISTROPRECO As String = "PubAtaRegistroPreco"

    ''' <summary>
    ''' Keys for the two date-display options, which are restored alongside the document types.
    ''' </summary>
    Private Const CNT_EXIBE_DATA_VIGENCIA As String = "ExibeDataVigencia"
    Private Const CNT_EXIBE_DATA_ASSINATURA As String = "ExibeDataAssinatura"

#End Region ' Constantes

#Region " Variaveis Locais "

#End Region ' Variaveis Locais

#Region " Variaveis Globais "

#End Region ' Variaveis Globais

#Region " Metodos Publicos "

    ''' <summary>
    ''' Entry point when the form is opened from the integrated environment; parRegistro is not read
    ''' here. It sets glfProcesso before showing the form, and the process panel and the visibility
    ''' rules below depend on that value.
    ''' </summary>
    Public Sub AmbienteIntegrado(ByVal parParametros As String, _
                                 ByVal parRegistro As VBLibrary.DAORecordset)

        Try

#Region "Parametros do Ambiente Integrado"

            Dim locParametros() As String
            Dim locX As Short

            Dim locID_PROCESSO_LICITATORIO As Integer = 0

            ' Reset first so that, when KEY is absent from the parameters, lofKEY ends up empty
            ' rather than keeping a previous value.
            lofKEY = String.Empty

            '«pega valor de parametros passados e seta»
            If Not String.IsNullOrEmpty(parParametros) Then

                ' Tokens alternate name and value. For example,
                ' "KEY|abc|ID_PROCESSO_LICITATORIO|42" yields lofKEY = "abc" and id 42. Each token
                ' is compared against the known names, and the token after a match is taken as its
                ' value; unknown names are ignored.
                locParametros = VBLibrary.VB6Methods.Split6(parParametros, "|", -1, CompareMethod.Binary)

                For locX = 0 To CShort(VBLibrary.VB6ArrayMethods.UBound6(locParametros, 1))
                    Select Case locParametros(locX)
                        Case "glbParametro"
                            glbParametro = locParametros(locX + 1)
                        Case "KEY"
                            lofKEY = locParametros(locX + 1)
                        Case "ID_PROCESSO_LICITATORIO"
                            ' A non-numeric value makes CInt throw, which lands in the Catch, so
                            ' the form is not shown.
                            locID_PROCESSO_LICITATORIO = CInt(locParametros(locX + 1))
                    End Select
                Next
            End If
#End Region '«Parametros do Ambiente Integrado»

            ' A nonzero id loads that specific process and hides the Visualizar menu. Otherwise
            ' the process currently held by modLCLIB is reused.
            If locID_PROCESSO_LICITATORIO <> 0 Then
                glfProcesso = New clsProcessoLicitatorio()
                glfProcesso.InicializaPorID(locID_PROCESSO_LICITATORIO)
                mnuVisualizar.Visible = False
            Else
                glfProcesso = modLCLIB.clsProcesso
            End If
            '26/06/2014 - GRUPO PAINEL PROCESSO
            Me.ucPainelProcesso.Inicializa(Me.glfProcesso)

            ' Termo aditivo de ata options are offered only when glbPrefeitura.UF is SC. The
            ' branch below sets them the same way for price-registration processes and hides them
            ' otherwise, so they end up visible only when both conditions hold.
            Me.chkTermoAditivoAtaRegistroPreco.Visible = glbPrefeitura.UF = enuUF.SC
            Me.chkPubTermAditAtaRegisPreco.Visible = glbPrefeitura.UF = enuUF.SC
            'LC-003815 - Início
            If glfProcesso.IsRegistroPreco Then
                mnuAta.Visible = True
                chkAta.Visible = True

                mnuPubAtaRegistroPreco.Visible = True
                chkPubAtaRegisPreco.Visible = True

                mnuTermoAditivoAtaRegistroPreco.Visible = glbPrefeitura.UF = enuUF.SC
                chkTermoAditivoAtaRegistroPreco.Visible = glbPrefeitura.UF = enuUF.SC

                Me.mnuPubTermAditAtaRegisPreco.Visible = glbPrefeitura.UF = enuUF.SC
                Me.chkPubTermAditAtaRegisPreco.Visible = glbPrefeitura.UF = enuUF.SC
            Else
                mnuAta.Visible = False
                chkAta.Visible = False

                'opcoes do registro de preco
                mnuPubAtaRegistroPreco.Visible = False
                chkPubAtaRegisPreco.Visible = False

                mnuTermoAditivoAtaRegistroPreco.Visible = False
                chkTermoAditivoAtaRegistroPreco.Visible = False

                Me.mnuPubTermAditAtaRegisPreco.Visible = False
                Me.chkPubTermAditAtaRegisPreco.Visible = False
            End If
            'LC-003815 - Fim

            Me.Show(0, Nothing)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

#End Region ' Metodos Publicos

#Region " Metodos Privados "

    ''' <summary>
    ''' Returns False when the field has text that fails date validation, and the calendar is not
    ''' opened. Returns True after the calendar has run. It also returns False if an exception was
    ''' caught, because the result keeps its default.
    ''' </summary>
    Private Function funAbreCalendario(ByVal parCampo As SUControls.SUMask) As Boolean

        Try

            If Not String.IsNullOrEmpty(parCampo.Text) Then
                If Not supValidaDataEx(parCampo, "(Missing Value)" & vbVerticalTab & vbFormFeed, CStr(1753)) Then
                    funAbreCalendario = False
                    Exit Function
                End If
            End If

            ' The start date and screen position are handed over through modLCLIB globals; after
            ' the calendar closes, glbDtCalendario is read back as the chosen date.
            modLCLIB.glbDtCalendario = parCampo.Text
            ' Places the calendar 3200 units below the sum of the form and field tops,
            ' left-aligned with the field.
            modLCLIB.glbTopCalendario = CInt(Me.Top + parCampo.Top + 3200.0F)
            modLCLIB.glbLeftCalendario = CInt(Me.Left + parCampo.Left)
            locCalendarioAberto = True
            Using frmCalendarioMes As New frmCalendarioMes
                ' Style 1 shows the calendar modally, so the lines below run only after it closes,
                ' and Using then disposes it.
                frmCalendarioMes.Show(1, Nothing)
            End Using
            locCalendarioAberto = False
            ' If the returned date is not valid, the field text stays unchanged and supVoltaCampo
            ' is called on it instead.
            If fugDataValida(CStr(modLCLIB.glbDtCalendario)) Then
                parCampo.Text = CStr(modLCLIB.glbDtCalendario)
            Else
                supVoltaCampo(parCampo)
            End If

            funAbreCalendario = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' For example, parMes 3 gives the third month's name in the current culture, with each word
    ''' capitalized. An out-of-range value makes MonthName throw, and the function returns Nothing
    ''' after the message.
    ''' </summary>
    Private Function funRetornaMes(ByVal parMes As Short) As String

        Try

            funRetornaMes = CStr(VBLibrary.VB6Methods.StrConv6(MonthName(parMes, False), VBLibrary.VBA.VbStrConv.vbProperCase, 0))

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' For example, "1234.5" becomes "1,234.50", using the current locale's separators. The 0
    ''' placeholders always give two decimals and at least one integer digit, so "0.5" becomes
    ''' "0.50".
    ''' </summary>
    Private Function funFormataValor(ByVal parValor As String) As String

        Try

            funFormataValor = VBLibrary.VB6Methods.Format6(parValor, "###,###,##0.00", 0, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Apply copies each edited glfMostra_ flag into its glfSit_Atual_ counterpart, making it the
    ''' committed state. Cancel pushes the committed state back onto the checkboxes by key,
    ''' discarding unapplied edits. Any other action does nothing.
    ''' </summary>
    Private Sub subControlaCheckBox(ByVal parTIPO As enuTipoAcao)
        Try
            Select Case parTIPO
                Case enuTipoAcao.enuAplicar
                    glfSit_Atual_PedEmpenho = glfMostra_PedEmpenho
                    glfSit_Atual_PedEmpenhoComplementar = glfMostra_PedEmpenhoComplementar
                    glfSit_Atual_Contrato = glfMostra_Contrato
                    glfSit_Atual_CartaContrato = glfMostra_CartaContrato
                    glfSit_Atual_TermoAditivo = glfMostra_TermoAditivo
                    glfSit_Atual_PubContratos = glfMostra_PubContratos
                    glfSit_Atual_PubTermoAditivo = glfMostra_PubTermoAditivo
                    glfSit_Atual_PubCartaContrato = glfMostra_PubCartaContrato
                    glfSit_Atual_AutorizacaoCompras = glfMostra_AutorizacaoCompras
                    glfSit_Atual_OrdemExecucaoServicos = glfMostra_OrdemExecucaoServicos
                    glfSit_Atual_SuspensaoContrato = glfMostra_SuspensaoContrato
                    glfSit_Atual_CancelamentoContrato = glfMostra_CancelamentoContrato
                    glfSit_Atual_RescisaoContratos = glfMostra_RescisaoContratos
                    glfSit_Atual_ReajusteContratos = glfMostra_ReajusteContratos
                    glfSit_Atual_Ata = glfMostra_Ata
                    glfSit_Atual_PubTermoAditivoAtaRegistroPreco = glfMostra_PubTermoAditivoAtaRegistroPreco
                    glfSit_Atual_PubRescisaoContratual = glfMostra_PubRescisaoContratual
                    glfSit_Atual_PubAtaRegistroPreco = glfMostra_PubAtaRegistroPreco
                    glfSit_Atual_TermoAditivoAtaRegistroPreco = glfMostra_TermoAditivoAtaRegistroPreco
                    glfSit_Atual_InicioVigencia = glfMostra_InicioVigencia
                    glfSit_Atual_Assinatura = glfMostra_Assinatura

                Case enuTipoAcao.enuCancelar
                    ' Each key is paired with the committed flag of the same option. Adding a
                    ' filter option therefore needs a constant, a glfMostra_/glfSit_Atual_ field
                    ' pair, and a line in both branches.
                    subMarcaDesmarcaOpcoesFiltro(CNT_ATA, glfSit_Atual_Ata)
                    subMarcaDesmarcaOpcoesFiltro(CNT_AUTORIZACAOCOMPRAS, glfSit_Atual_AutorizacaoCompras)
                    subMarcaDesmarcaOpcoesFiltro(CNT_CANCELAMENTOCONTRATO, glfSit_Atual_CancelamentoContrato)
                    subMarcaDesmarcaOpcoesFiltro(CNT_CARTACONTRATO, glfSit_Atual_CartaContrato)
                    subMarcaDesmarcaOpcoesFiltro(CNT_CONTRATO, glfSit_Atual_Contrato)
                    subMarcaDesmarcaOpcoesFiltro(CNT_ORDEMEXECUCAOSERVICOS, glfSit_Atual_OrdemExecucaoServicos)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHO, glfSit_Atual_PedEmpenho)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHOCOMPLEMENTAR, glfSit_Atual_PedEmpenhoComplementar)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBCARTACONTRATO, glfSit_Atual_PubCartaContrato)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBCONTRATOS, glfSit_Atual_PubContratos)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBRESCISAOCONTRATUAL, glfSit_Atual_PubRescisaoContratual)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVOATAREGISTROPRECO, glfSit_Atual_PubTermoAditivoAtaRegistroPreco)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVO, glfSit_Atual_PubTermoAditivo)
                    subMarcaDesmarcaOpcoesFiltro(CNT_REAJUSTECONTRATOS, glfSit_Atual_ReajusteContratos)
                    subMarcaDesmarcaOpcoesFiltro(CNT_RESCISAOCONTRATOS, glfSit_Atual_RescisaoContratos)
                    subMarcaDesmarcaOpcoesFiltro(CNT_SUSPENSAOCONTRATO, glfSit_Atual_SuspensaoContrato)
                    subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVO, glfSit_Atual_TermoAditivo)
                    subMarcaDesmarcaOpcoesFiltro(CNT_PUBATAREGISTROPRECO, glfSit_Atual_PubAtaRegistroPreco) 'ata de registro de preco
                    subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVOATAREGISTROPRECO, glfSit_Atual_TermoAditivoAtaRegistroPreco) 'termo aditivo do registro de preco
                    ' The vigência and signature date-display choices are restored the same way as
                    ' the document types.
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_VIGENCIA, glfSit_Atual_InicioVigencia)
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_ASSINATURA, glfSit_Atual_Assinatura)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts ascending by Data unless glfOrdena_Desc is set. OrderBy takes a sort expression
    ''' string, so the column name must match the list's field.
    ''' </summary>
    Private Sub subSetaOrdenacao()

        Try

            If Not glfOrdena_Desc Then
                glfInstrumentosContratuais.OrderBy("Data")
            Else
                glfInstrumentosContratuais.OrderBy("Data DESC")
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

#End Region ' Metodos Privados

End Class
