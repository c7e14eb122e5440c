''' <summary>
''' Adds a " TCE" tab to a host form's existing tab control and keeps one address and contact record
''' per location in the TCEESLocal table, through the ITriggerTCE interface. Init must run first,
''' because it builds the tab, two docked group boxes and the mask controls that every other member
''' reads. Ler loads the row for the CdLocal in the parameter container into those controls and
''' fills in their descriptions. Critica checks the required fields and the coordinate ranges,
''' Gravar inserts or updates the row from the control text, and Excluir deletes it. Lookup buttons
''' and the Leave and Change handlers keep Pais, UF, Cidade, Logradouro and Bairro consistent, and
''' the picker settings travel through SULibrary's shared global variables.
''' </summary>
Class clsTriggerTCEESLocal : Implements ITriggerTCE

    ''' <summary>
    ''' Fixed value returned by HeightCamposTCE; nothing else in this class uses it.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400

    Private WithEvents fraInfoTCE As VBLibrary.VB6Frame
    Private WithEvents lblTipoTCE As VBLibrary.VB6Label
    ''' <summary>
    ''' Mask controls are created at run time in Init and placed in gbEndereco, gbContato or tbTCE;
    ''' their Text holds the record between Ler and Gravar.
    ''' </summary>
    Private WithEvents mskLogradouro As SUControls.SUMask
    Private WithEvents txtComplemento As SUControls.SUMask
    Private WithEvents mskBairro As SUControls.SUMask
    Private WithEvents txtNumero As SUControls.SUMask
    Private WithEvents mskCEP As SUControls.SUMask
    Private WithEvents mskCidade As SUControls.SUMask
    Private WithEvents mskUf As SUControls.SUMask
    Private WithEvents mskTelefone As SUControls.SUMask
    Private WithEvents mskDDD As SUControls.SUMask
    Private WithEvents mskHorario As SUControls.SUMask
    Private WithEvents mskPais As SUControls.SUMask
    Private WithEvents mskCodigoINEP As SUControls.SUMask

    ''' <summary>
    ''' Host form passed to Init; its Controls6 collection creates every mask control of this class.
    ''' </summary>
    Private WithEvents FORM_ME As VBLibrary.VB6Form

    ''' <summary>
    ''' The form's existing tab control, found by the name sTabLocal in IncluirNovaAba and given one
    ''' extra tab.
    ''' </summary>
    Private WithEvents suTabLocal As SUControls.SUTab
    ''' <summary>
    ''' Zero-based index of the tab this class appended, recorded when the tab is created.
    ''' </summary>
    Private currentTabIndex As Int16

    ''' <summary>
    ''' The appended tab page, taken from SelectedTab right after IncluirNovaAba selects the new
    ''' tab; it holds both group boxes and also holds the Horário, INEP and CNES fields directly.
    ''' </summary>
    Private WithEvents tbTCE As TabPage
    Private WithEvents gbEndereco As SUControls.SUFrame
    Private WithEvents gbContato As SUControls.SUFrame

    ''' <summary>
    ''' Coordinates sit on the CEP row of gbEndereco; Ler reduces them to digits and Gravar saves
    ''' them as numbers read from FormattedText.
    ''' </summary>
    Private WithEvents mskLatitude As SUControls.SUMask
    Private WithEvents mskLongitude As SUControls.SUMask
    Private WithEvents mskCdCNES As SUControls.SUMask

    ''' <summary>
    ''' Checks the required fields in a fixed order: Pais, UF, Cidade, Logradouro, Bairro, CEP, DDD,
    ''' Telefone, Horário, Latitude, Longitude. It stops at the first failure, shows a message and
    ''' passes that field to supVoltaCampo. Exit Function leaves the Boolean at its default False,
    ''' so only a record that passes every check returns True. Text equal to "0" is treated like
    ''' empty text. Número, Complemento, INEP and CNES are not checked here.
    ''' </summary>
    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        'Pais
        If mskPais.Text = "" Or mskPais.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskPais)
            Exit Function
        End If

        'Uf
        If mskUf.Text = "" Or mskUf.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskUf)
            Exit Function
        End If

        'Cidade
        If mskCidade.Text = "" Or mskCidade.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskCidade)
            Exit Function
        End If

        'Logradouro
        If mskLogradouro.Text = "" Or mskLogradouro.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLogradouro)
            Exit Function
        End If

        'Bairro
        If mskBairro.Text = "" Or mskBairro.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskBairro)
            Exit Function
        End If

        'CEP
        If mskCEP.Text = "" Or mskCEP.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskCEP)
            Exit Function
        End If

        'DDD 
        If mskDDD.Text = "" Or mskDDD.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskDDD)
            Exit Function
        End If

        'Telefone 
        If mskTelefone.Text = "" Or mskTelefone.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskTelefone)
            Exit Function
        End If

        If mskHorario.Text = "" Or mskHorario.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskHorario)
            Exit Function
        End If

        ' Latitude and Longitude are checked for presence before their ranges, so an empty field
        ' gets the required-field message rather than the range message.
        If mskLatitude.Text = "" Or mskLatitude.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLatitude)
            Exit Function
        End If
        If mskLongitude.Text = "" Or mskLongitude.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLongitude)
            Exit Function
        End If

        ' The range is tested on FormattedText, which carries the mask's literal minus sign and
        ' decimal point, so Val reads a signed decimal. For example "-20.500000" gives -20.5 and
        ' passes, while "-23.000000" gives -23, below -22, and fails. Val stops at the first
        ' character it cannot parse and always treats a period as the decimal separator.
        If (Val(mskLatitude.FormattedText) < -22 Or Val(mskLatitude.FormattedText) > -17) Then
            SULibrary.modSULIB.supSMsgBox("O campo Latitude deve conter valor entre -22 e -17.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLatitude)
            Exit Function
        End If
        ' Same test for longitude: "-40.250000" gives -40.25, inside -42 to -39, while
        ' "-38.900000" is above -39 and is rejected.
        If (Val(mskLongitude.FormattedText) < -42 Or Val(mskLongitude.FormattedText) > -39) Then
            SULibrary.modSULIB.supSMsgBox("O campo Longitude deve conter valor entre -42 e -39.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLongitude)
            Exit Function
        End If

        ' Reached only when every check above has passed.
        Return True

    End Function

    ''' <summary>
    ''' Always reports success; the field checks for this tab are done in Critica.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Empty body, so this class reacts to no host events through the interface.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Builds the tab contents on the host form; every other method reads the controls created
    ''' here. IncluirNovaAba runs first so that SelectedTab is the new tab. Pais, UF and Cidade are
    ''' created before the fields that their Change handlers blank; those handlers test for Nothing
    ''' because the later controls do not exist yet while the earlier ones are being set up.
    ''' </summary>
    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm

        IncluirNovaAba(FORM_ME)

        ' SelectedTab is the tab just appended, because IncluirNovaAba set Tab to the last index.
        tbTCE = suTabLocal.SelectedTab
        tbTCE.TabStop = True
        tbTCE.TabIndex = 19

        ' Both boxes use Dock Top. WinForms docks controls in reverse z-order, so gbEndereco,
        ' added later, is docked first and Endereço sits above Contato. Swapping the two Add calls
        ' would swap the boxes on screen.
        Me.gbContato = IncluirGroupBox("gbContato", "Contato", 50)
        tbTCE.Controls.Add(gbContato)

        Me.gbEndereco = IncluirGroupBox("gbEndereco", "Endereço", 20)
        tbTCE.Controls.Add(gbEndereco)

        With parForm
            'País
            Me.mskPais = .Controls6.Add("suMask.ocxMask", "mskPais", gbEndereco)
            ' Pais is a numeric code with a lookup button, handled in mskPais_ButtonClick, and a
            ' description area. Leave resolves the code to a name, and Change blanks the address
            ' fields below it.
            With Me.mskPais
                .Caption = "País:"
                .Top = 300
                .Left = 880
                .Width = 3170
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "###0"
                .HelpButton = True
                .DescriptionLength = 10
                .TabIndex = 21
                .TabStop = True
                ' Setting Text here can reach mskPais_Change while UF, Cidade and the other
                ' controls are still Nothing, which is why that handler tests each one.
                .Text = ""
                .MaxLength = 5
            End With

            'Uf
            Me.mskUf = .Controls6.Add("suMask.ocxMask", "mskUf", gbEndereco)
            With Me.mskUf
                .Caption = "UF:"
                .Top = 680
                .Left = 1000
                .Width = 3040
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .TabIndex = 22
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "###0"
                .HelpButton = True
                .DescriptionLength = 10
                .Text = ""
                .MaxLength = 5
            End With

            'Cidade
            Me.mskCidade = .Controls6.Add("suMask.ocxMask", "mskCidade", gbEndereco)
            With Me.mskCidade
                .Caption = "Cidade:"
                .Top = 1060
                .Left = 765
                .Width = 3300
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .DataType = SUControls.SUMaskDataType.NumberType
                .TabIndex = 23
                .Mask = "#####0"
                .HelpButton = True
                .DescriptionLength = 10
                .Text = ""
                .MaxLength = 5
            End With

            'Logradouro
            Me.mskLogradouro = .Controls6.Add("suMask.ocxMask", "mskLogradouro", gbEndereco)
            With Me.mskLogradouro
                .Caption = "Logradouro:"
                .Top = 1440
                .Left = 420
                .Width = 5300
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .DataType = SUControls.SUMaskDataType.NumberType
                .TabIndex = 24
                .Mask = "#####0"
                .HelpButton = True
                .DescriptionLength = 20
                .Text = ""
                .MaxLength = 5
            End With

            'Número
            Me.txtNumero = .Controls6.Add("suMask.ocxMask", "txtNumero", gbEndereco)
            ' Número and Complemento are written by Gravar as quoted text, not through Val, so
            ' their text is stored as typed.
            With Me.txtNumero
                .Caption = "Nº:"
                .Top = 1820
                .Left = 1080
                .Width = 1100
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .DataType = SUControls.SUMaskDataType.NumberType
                .TabIndex = 25
                .MaxLength = 5
                .Mask = "#####"
                .Text = ""
            End With

            ' Complemento is free text of up to 50 characters, left-aligned, with no mask or
            ' lookup.
            Me.txtComplemento = .Controls6.Add("suMask.ocxMask", "txtComplemento", gbEndereco)
            With Me.txtComplemento
                .Caption = "Complemento:"
                .Top = 2200
                .Left = 300
                .Width = 6000
                .Height = 285
                .Alignment = SUControls.SUMaskAlignment.LeftAlignment
                .Visible = True
                .CausesValidation = True
                .TabIndex = 26
                .MaxLength = 50
                .Text = ""
            End With

            'Bairro
            Me.mskBairro = .Controls6.Add("suMask.ocxMask", "mskBairro", gbEndereco)
            With Me.mskBairro
                .Caption = "Bairro:"
                .Top = 2580
                .Left = 850
                .Width = 5000
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .DataType = SUControls.SUMaskDataType.NumberType
                .TabIndex = 27
                .Mask = "#####0"
                .HelpButton = True
                .DescriptionLength = 20
                .Text = ""
                .MaxLength = 5
            End With

            'CEP
            Me.mskCEP = .Controls6.Add("suMask.ocxMask", "mskCEP", gbEndereco)
            ' CEP uses the fixed mask 00000-000. Gravar stores its Text quoted, and Critica only
            ' tests that it is not empty or "0".
            With Me.mskCEP
                .Caption = "CEP:"
                .Top = 2960
                .Left = 980
                .Width = 1500
                .Height = 285
                .Alignment = 1
                .Visible = True
                .TabIndex = 28
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "00000-000"
                .ConsiderNullAsZero = False
                .Scrollbars = SUControls.SUMaskScrollbars.HorizontalScrollbar
                .Text = ""
            End With

            'DDD 
            Me.mskDDD = .Controls6.Add("suMask.ocxMask", "mskDDD", gbContato)
            With Me.mskDDD
                .Caption = "DDD:"
                .Top = 260
                .Left = 180
                .Width = 1100
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .TabIndex = 51
                .Text = ""
                .MaxLength = 2
            End With

            'Telefone 
            Me.mskTelefone = .Controls6.Add("suMask.ocxMask", "mskTelefone", gbContato)
            With Me.mskTelefone
                .Caption = "Telefone:"
                .Top = 260
                .Left = 1400
                .Width = 3000
                .Height = 285
                .Alignment = 1
                .Visible = True
                .CausesValidation = True
                .TabIndex = 52
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "#0000-0000"
                .MaxLength = 9
                .Text = ""
            End With

            'Horário
            Me.mskHorario = .Controls6.Add("suMask.ocxMask", "mskHorario", tbTCE)
            With Me.mskHorario
                .Caption = "Horário de trabalho:"
                .Top = 4500
                .Left = 180
                .Width = 6580
                .Height = 285
                .Alignment = 1
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "####0"
                .HelpButton = True
                .DescriptionLength = 25
                .Visible = True
                .TabIndex = 60
                .Text = ""
                .MaxLength = 5
            End With

            'Código INEP
            Me.mskCodigoINEP = .Controls6.Add("suMask.ocxMask", "mskCodigoINEP", tbTCE)
            With Me.mskCodigoINEP
                .Caption = "Código INEP:"
                .Top = 4880
                .Left = 660
                .Width = 2000
                .Height = 285
                .Alignment = 1
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "#######0"
                .Visible = True
                .TabIndex = 61
                .Text = ""
                .MaxLength = 8
            End With

            ' The control is registered on the form as mskCodigoCdCNES, not mskCdCNES, so any
            ' lookup by name must use that string.
            Me.mskCdCNES = .Controls6.Add("suMask.ocxMask", "mskCodigoCdCNES", tbTCE)
            With Me.mskCdCNES
                .Caption = "Código CNES:"
                .Top = 4880
                .Left = 3000
                .Width = 2000
                .Height = 285
                .Alignment = 1
                .Visible = True
                .TabIndex = 62
                .Text = ""
                .MaxLength = 7
            End With

            ' Latitude and Longitude share Top 2960 with CEP and form one row to its right. The
            ' mask supplies a fixed minus sign and six decimal places, which is why Ler loads only
            ' digits into Text.
            Me.mskLatitude = .Controls6.Add("suMask.ocxMask", "mskLatitude", gbEndereco)
            With Me.mskLatitude
                .Caption = "Latitude:"
                .Top = 2960
                .Left = 2500
                .Width = 2000
                .Height = 285
                .Alignment = 1
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "-00.000000"
                .Visible = True
                .TabIndex = 63
                .Text = ""
                .MaxLength = 0
            End With

            Me.mskLongitude = .Controls6.Add("suMask.ocxMask", "mskLongitude", gbEndereco)
            With Me.mskLongitude
                .Caption = "Longitude:"
                .Top = 2960
                .Left = 4500
                .Width = 2000
                .Height = 285
                .Alignment = 1
                .DataType = SUControls.SUMaskDataType.NumberType
                .Mask = "-00.000000"
                .Visible = True
                .TabIndex = 64
                .Text = ""
                .MaxLength = 0
                ' Only Longitude sets ConsiderNumberAsString; Latitude keeps the control's
                ' default.
                .ConsiderNumberAsString = True
            End With

        End With


    End Sub

    ''' <summary>
    ''' Returns the constant 400 to the interface caller.
    ''' </summary>
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the TCEESLocal row for the CdLocal in parParametros into the controls, then resolves
    ''' the code descriptions. Val turns the CdLocal text into a number, so non-numeric text becomes
    ''' 0. Because of the INNER JOIN with LOCAL, a TCEESLocal row with no matching LOCAL row is
    ''' treated as missing.
    ''' </summary>
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Dim SQL As String
        Dim snpTCELocal As VBLibrary.DAORecordset

        SQL = "SELECT TCEESLocal.CD_PAIS,   "
        SQL = SQL & " TCEESLocal.CD_UF, "
        SQL = SQL & " TCEESLocal.CD_MUNICIPIO, "
        SQL = SQL & " TCEESLocal.DS_COMPL_LOGRADOURO, "
        SQL = SQL & " TCEESLocal.NR_ENDERECO, "
        SQL = SQL & " TCEESLocal.DS_CEP, "
        SQL = SQL & " TCEESLocal.NR_FONE, "
        SQL = SQL & " TCEESLocal.NR_DDD, "
        SQL = SQL & " TCEESLocal.CD_HORARIO, "
        SQL = SQL & " TCEESLocal.CD_Logradouro, "
        SQL = SQL & " TCEESLocal.CD_BAIRRO, "
        SQL = SQL & " TCEESLocal.CD_INEP, "
        SQL = SQL & " TCEESLocal.CD_CNES, "
        SQL = SQL & " TCEESLocal.NM_LATITUDE, "
        SQL = SQL & " TCEESLocal.NM_LONGITUDE  "
        SQL = SQL & " FROM TCEESLOCAL "
        SQL = SQL & " INNER JOIN LOCAL ON LOCAL.CdLocal = TCEESLOCAL.CD_Local  "

        SQL = SQL & " WHERE TCEESLOCAL.CD_Local = " & Val(parParametros.FieldByName("CdLocal").AsString)

        Try
            ' The recordset comes back through the last argument; any exception raised here goes
            ' to the Catch block.
            Call modRotinasComExcessao.funCreateRecordsetEx(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetODBC, SULibrary.modSUSQL.glbPlataforma, snpTCELocal)

            ' Blanks the controls before filling them, so no value from the previously shown
            ' location survives.
            clsTriggerTCE_LimparForm()

            If snpTCELocal.EOF = False Then
                ' Each column maps a database null to an empty string. Pais, UF and Cidade are
                ' assigned before the fields their Change handlers blank; keep that order, or the
                ' later values could be wiped.
                mskPais.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_PAIS").Value), "", snpTCELocal("CD_PAIS").Value)
                mskUf.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_UF").Value), "", snpTCELocal("CD_UF").Value)
                mskCidade.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_MUNICIPIO").Value), "", snpTCELocal("CD_MUNICIPIO").Value)
                txtComplemento.Text = IIf(modRotinas.IsNull(snpTCELocal("DS_COMPL_LOGRADOURO").Value), "", snpTCELocal("DS_COMPL_LOGRADOURO").Value)
                txtNumero.Text = IIf(modRotinas.IsNull(snpTCELocal("NR_ENDERECO").Value), "", snpTCELocal("NR_ENDERECO").Value)
                mskCEP.Text = IIf(modRotinas.IsNull(snpTCELocal("DS_CEP").Value), "", snpTCELocal("DS_CEP").Value)
                mskTelefone.Text = IIf(modRotinas.IsNull(snpTCELocal("NR_FONE").Value), "", snpTCELocal("NR_FONE").Value)
                mskDDD.Text = IIf(modRotinas.IsNull(snpTCELocal("NR_DDD").Value), "", snpTCELocal("NR_DDD").Value)
                mskHorario.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_HORARIO").Value), "", snpTCELocal("CD_HORARIO").Value)
                mskLogradouro.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_Logradouro").Value), "", snpTCELocal("CD_Logradouro").Value)
                mskBairro.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_BAIRRO").Value), "", snpTCELocal("CD_BAIRRO").Value)
                mskCodigoINEP.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_INEP").Value), "", snpTCELocal("CD_INEP").Value)
                mskCdCNES.Text = IIf(modRotinas.IsNull(snpTCELocal("CD_CNES").Value), "", snpTCELocal("CD_CNES").Value)

                ' The coordinate's text form is reduced to digits and padded on the right to 8
                ' digits, filling the mask's two integer and six decimal places. For example
                ' "-20,5" becomes "205" and then "20500000". The comma and the minus are removed
                ' because the mask supplies both. A null coordinate yields "00000000", not empty
                ' text.
                mskLatitude.Text = CStr(IIf(modRotinas.IsNull(snpTCELocal("NM_LATITUDE").Value), "", snpTCELocal("NM_LATITUDE").Value)).Replace(",", "").Replace("-", "").PadRight(8, "0"c)
                ' The description loaders that follow run the same required-field checks as on
                ' Leave, so a loaded record with an empty or "0" code shows the message during
                ' Ler.
                mskLongitude.Text = CStr(IIf(modRotinas.IsNull(snpTCELocal("NM_LONGITUDE").Value), "", snpTCELocal("NM_LONGITUDE").Value)).Replace(",", "").Replace("-", "").PadRight(8, "0"c)

                'Descrição Bairro
                CarregaDescricaoBairro()

                'Carrega descrição País
                CarregaDescricaoPais()

                'Carrega descrição UF
                CarregaDescricaoUF()

                'Carrega descrição Cidade
                CarregaDesricaoCidade()

                'Carrega descrição Horário
                CarregaDescricaoHorario()

                'Carrega descrição Logradouro
                CarregaDescricaoLogradouro()

            Else
                ' No row exists for this location, so every field, INEP included, is left empty
                ' and the tab starts as a new record.
                mskLogradouro.Text = ""
                txtComplemento.Text = ""
                mskBairro.Text = ""
                txtNumero.Text = ""
                mskCEP.Text = ""
                mskCidade.Text = ""
                mskUf.Text = ""
                mskTelefone.Text = ""
                mskDDD.Text = ""
                mskHorario.Text = ""
                mskPais.Text = ""
                mskCodigoINEP.Text = ""
                mskCdCNES.Text = ""
                mskLatitude.Text = ""
                mskLongitude.Text = ""
            End If

        Catch ex As Exception
            ' Restores the mouse pointer before the VB Err object is handed to supTrataErro.
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            ' Runs whether or not the load succeeded.
            snpTCELocal.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the control values to TCEESLocal for the CdLocal in parParametros. It returns True
    ''' only when the statement runs; any failure, including a runtime error caught by On Error,
    ''' exits with the default False. An edit (parIncluir False) first checks that the row exists
    ''' and switches to INSERT when it does not, so editing a location with no TCEESLocal row
    ''' creates one.
    ''' </summary>
    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim Ok As Boolean = True
        Dim Result As Boolean
        Dim SQL As String
        Dim snp As VBLibrary.DAORecordset

        On Error GoTo Proc_Err

        If parIncluir = False Then
            ' Existence probe: any row for this CdLocal keeps the UPDATE path, while EOF switches
            ' to INSERT.
            Result = modRotinasComExcessao.funCreateRecordsetEx("SELECT 1 FROM TCEESLocal WHERE CD_Local = " & Val(parParametros.FieldByName("CdLocal").AsString), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetODBC, SULibrary.modSUSQL.glbPlataforma, snp)

            ' If the probe itself fails, the method stops with False and writes nothing.
            If Result = False Then
                VBLibrary.VB6Methods.Screen6.MousePointer = 0
                Exit Function
            End If

            If snp.EOF Then
                parIncluir = True
            End If

        End If

        ' Code fields go through Val, so empty text is written as 0. Text fields are quoted with
        ' each ' doubled, so D'Ávila is sent as 'D''Ávila'.
        If parIncluir = True Then
            SQL = "INSERT INTO TCEESLocal (  "
            SQL = SQL & "     CD_Local  "
            SQL = SQL & "     ,CD_Horario  "
            SQL = SQL & "     ,CD_Pais  "
            SQL = SQL & "     ,CD_UF "
            SQL = SQL & "     ,CD_Logradouro "
            SQL = SQL & "     ,NR_Endereco "
            SQL = SQL & "     ,DS_Compl_Logradouro "
            SQL = SQL & "     ,NR_Fone "
            SQL = SQL & "     ,NR_DDD  "
            SQL = SQL & "     ,CD_MUNICIPIO  "
            SQL = SQL & "     ,CD_BAIRRO  "
            SQL = SQL & "     ,DS_CEP  "
            SQL = SQL & "     ,CD_INEP  "
            SQL = SQL & "     ,CD_CNES  "
            SQL = SQL & "     ,NM_LATITUDE  "
            SQL = SQL & "     ,NM_LONGITUDE  "
            SQL = SQL & "     )  "
            SQL = SQL & " VALUES ("
            SQL = SQL & Val(parParametros.FieldByName("CdLocal").AsString)
            SQL = SQL & ", " & Val(mskHorario.Text)
            SQL = SQL & ", " & Val(mskPais.Text)
            SQL = SQL & ", " & Val(mskUf.Text)
            SQL = SQL & ", " & Val(mskLogradouro.Text)
            SQL = SQL & ", '" & Replace(txtNumero.Text, "'", "''") & "'"
            SQL = SQL & ", '" & Replace(txtComplemento.Text, "'", "''") & "'"
            SQL = SQL & ", '" & Replace(mskTelefone.Text, "'", "''") & "'"
            SQL = SQL & ", '" & Replace(mskDDD.Text, "'", "''") & "'"
            SQL = SQL & ", " & Val(mskCidade.Text)
            SQL = SQL & ", " & Val(mskBairro.Text)
            SQL = SQL & ", '" & Replace(mskCEP.Text, "'", "''") & "'"
            SQL = SQL & ", '" & Replace(mskCodigoINEP.Text, "'", "''") & "'"
            SQL = SQL & ", '" & Replace(mskCdCNES.Text, "'", "''") & "'"
            ' Str always uses a period for decimals and puts a space before positive numbers.
            ' FormattedText "-20.500000" therefore goes through Val as -20.5 and is sent as -20.5.
            SQL = SQL & ", " & Str(Val(mskLatitude.FormattedText))
            SQL = SQL & ", " & Str(Val(mskLongitude.FormattedText))
            SQL = SQL & "  ) "
        Else
            ' UPDATE sets the same columns as the INSERT except CD_Local, which is used as the key
            ' in the WHERE clause.
            SQL = "UPDATE TCEESLocal SET "
            SQL = SQL & "  CD_Horario = " & Val(mskHorario.Text)
            SQL = SQL & " ,CD_Pais = " & Val(mskPais.Text)
            SQL = SQL & " ,CD_UF = " & Val(mskUf.Text)
            SQL = SQL & " ,CD_Logradouro = " & Val(mskLogradouro.Text)
            SQL = SQL & " ,NR_Endereco = '" & Replace(txtNumero.Text, "'", "''") & "'"
            SQL = SQL & " ,DS_Compl_Logradouro = '" & Replace(txtComplemento.Text, "'", "''") & "'"
            SQL = SQL & " ,NR_Fone = '" & Replace(mskTelefone.Text, "'", "''") & "'"
            SQL = SQL & " ,NR_DDD = '" & Replace(mskDDD.Text, "'", "''") & "'"
            SQL = SQL & " ,CD_MUNICIPIO = " & Val(mskCidade.Text)
            SQL = SQL & " ,CD_BAIRRO = " & Val(mskBairro.Text)
            SQL = SQL & " ,DS_CEP = '" & Replace(mskCEP.Text, "'", "''") & "'"
            SQL = SQL & " ,CD_INEP = '" & Replace(mskCodigoINEP.Text, "'", "''") & "'"
            SQL = SQL & " ,CD_CNES = '" & Replace(mskCdCNES.Text, "'", "''") & "'"
            SQL = SQL & " ,NM_LATITUDE = " & Str(Val(mskLatitude.FormattedText))
            SQL = SQL & " ,NM_LONGITUDE = " & Str(Val(mskLongitude.FormattedText))
            SQL = SQL & " WHERE CD_Local = " & Val(parParametros.FieldByName("CdLocal").AsString)
        End If

        ' Runs the INSERT or UPDATE with the execute recordset type; a False result makes Gravar
        ' return False.
        Result = modRotinasComExcessao.funCreateRecordsetEx(SQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetExecute, SULibrary.modSUSQL.glbPlataforma, snp)

        If Result = False Then
            Exit Function
        End If

        ' Ok is never changed, so reaching this line means the write succeeded.
        Return Ok
' Target of On Error; leaving here returns False.
Proc_Err:
        Exit Function

    End Function

    ''' <summary>
    ''' Deletes the TCEESLocal row for the CdLocal and builds the statement in the shared glbSQL
    ''' global. It returns True when supCreateRecordset reports success, and False on its failure or
    ''' on a runtime error.
    ''' </summary>
    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim Ok As Boolean = True

        On Error GoTo Proc_Err

        SULibrary.modSULIB.glbSQL = "DELETE * FROM TCEESLocal WHERE CD_Local = " & Val(parParametros.FieldByName("CdLocal").AsString)

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetExecute, SULibrary.modSUSQL.glbPlataforma) Then Exit Function

        Return Ok

Proc_Err:
        Exit Function

    End Function
    ''' <summary>
    ''' Blanks the controls through their Text. Ler calls it before loading, and the host can call
    ''' it through the interface.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskLogradouro.Text = ""
        txtComplemento.Text = ""
        mskBairro.Text = ""
        txtNumero.Text = ""
        mskCEP.Text = ""
        mskCidade.Text = ""
        mskUf.Text = ""
        mskTelefone.Text = ""
        mskDDD.Text = ""
        mskHorario.Text = ""
        mskPais.Text = ""
        mskCdCNES.Text = ""
        mskLatitude.Text = ""
        mskLongitude.Text = ""
    End Sub

    ''' <summary>
    ''' Public sub outside the interface; it takes an array of tab names and has an empty body.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs As String())

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog for Pais. supConsultaTabela reads its settings from SULibrary
    ''' globals (table, columns, headers, return field and SQL), so all of them are reset and set
    ''' before the call. glbItemSelect is cleared first, so an empty value afterwards means the user
    ''' chose nothing. On a pick, the code goes into mskPais and a TAB keystroke moves focus on to
    ''' the next control.
    ''' </summary>
    Private Sub mskPais_ButtonClick() Handles mskPais.ButtonClick
        ' Lets pending messages run before the dialog opens.
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        ' The Pais, UF and Município lookups connect through glbDataBaseODBC, while the
        ' Logradouro, Bairro and Horário lookups use glbDatabaseEmpresaODBC.
        SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "País"
        SULibrary.modSULIB.glbNomeTabela = "Pais"
        SULibrary.modSULIB.glbCampo = "[cdPais][NmPais]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "cdPais"
        SULibrary.modSULIB.glbSQL = "SELECT * FROM Pais ORDER BY NmPais "

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskPais.Text = SULibrary.modSULIB.glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Resolves the Pais code to its name with BuscaDescricao on the Pais table. An empty or "0"
    ''' code, or a code with no name, shows a message and sends the field to supVoltaCampo. The
    ''' description is cleared first, so a failed lookup does not leave the previous country's name.
    ''' </summary>
    Private Sub CarregaDescricaoPais()

        If mskPais.Text = "" Or mskPais.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskPais)
            Exit Sub
        End If

        mskPais.Description = ""
        If mskPais.Text <> "" And mskPais.Text <> "0" Then
            mskPais.Description = modComum.BuscaDescricao("Pais", mskPais.Text, "cdPais", "NmPais", "")
            If (Trim(mskPais.Description) = "") Then
                SULibrary.modSULIB.supSMsgBox("Pais não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskPais)
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the description only when supValidaCampo accepts the field; the lookup handlers also
    ''' call it directly after setting a code in code.
    ''' </summary>
    Private Sub mskPais_Leave() Handles mskPais.Leave
        If SULibrary.modSULIB.supValidaCampo(mskPais) = True Then
            CarregaDescricaoPais()
        End If
    End Sub

    ''' <summary>
    ''' A new country makes every address part below it stale, so UF, Cidade, Logradouro, Bairro,
    ''' Número, Complemento and CEP are blanked; DDD and Telefone are kept. The Nothing checks cover
    ''' calls during Init, when mskPais exists before the other controls.
    ''' </summary>
    Private Sub mskPais_Change() Handles mskPais.Change
        If mskLogradouro IsNot Nothing Then
            mskLogradouro.Text = ""
        End If
        If mskBairro IsNot Nothing Then
            mskBairro.Text = ""
        End If
        If mskCidade IsNot Nothing Then
            mskCidade.Text = ""
        End If
        If mskUf IsNot Nothing Then
            mskUf.Text = ""
        End If
        If txtNumero IsNot Nothing Then
            txtNumero.Text = ""
        End If
        If txtComplemento IsNot Nothing Then
            txtComplemento.Text = ""
        End If
        If mskCEP IsNot Nothing Then
            mskCEP.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern as for Pais, on UnidadeFederacao. When a country code is set, the list
    ''' is limited to it: Pais 1 gives "SELECT * FROM UnidadeFederacao where cdPais = 1 ORDER BY
    ''' NmUF".
    ''' </summary>
    Private Sub mskUF_ButtonClick() Handles mskUf.ButtonClick
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "Unidade Federação"
        SULibrary.modSULIB.glbNomeTabela = "UnidadeFederacao"
        SULibrary.modSULIB.glbCampo = "[cdUF][NmUF]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "cdUF"
        SULibrary.modSULIB.glbSQL = "SELECT * FROM UnidadeFederacao"
        If mskPais.Text <> "" And mskPais.Text <> "0" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY NmUF "


        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskUf.Text = SULibrary.modSULIB.glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Looks up the UF name with BuscaDescricao_2, keyed on both cdUF and the current cdPais. It
    ''' then reads the UF's own cdPais back into mskPais and runs mskPais_Leave, so the country
    ''' follows the state. An empty, "0" or unknown code stops with a message before Pais is
    ''' touched.
    ''' </summary>
    Private Sub CarregaDescricaoUF()
        If mskUf.Text = "" Or mskUf.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskUf)
            Exit Sub
        End If

        mskUf.Description = ""
        If mskUf.Text <> "" And mskUf.Text <> "0" Then
            mskUf.Description = modGPLIB.BuscaDescricao_2("UnidadeFederacao", mskUf.Text, "cdUF", mskPais.Text, "cdPais", "NmUF")
            If (Trim(mskUf.Description) = "") Then
                SULibrary.modSULIB.supSMsgBox("UF não cadastrada.", 48 + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskUf)
                Exit Sub
            End If
            ' Takes the country from the chosen UF, so entering only a UF also fills Pais and its
            ' description.
            mskPais.Text = modComum.BuscaDescricao("UnidadeFederacao", mskUf.Text, "cdUF", "cdPais", "")
            Call mskPais_Leave()
        End If
    End Sub

    Private Sub mskUF_Leave() Handles mskUf.Leave
        If SULibrary.modSULIB.supValidaCampo(mskUf) = True Then
            CarregaDescricaoUF()
        End If
    End Sub

    ''' <summary>
    ''' A new UF blanks Cidade and the fields below it but leaves Pais unchanged.
    ''' </summary>
    Private Sub mskUF_Change() Handles mskUf.Change
        If mskLogradouro IsNot Nothing Then
            mskLogradouro.Text = ""
        End If
        If mskBairro IsNot Nothing Then
            mskBairro.Text = ""
        End If
        If mskCidade IsNot Nothing Then
            mskCidade.Text = ""
        End If
        If txtNumero IsNot Nothing Then
            txtNumero.Text = ""
        End If
        If txtComplemento IsNot Nothing Then
            txtComplemento.Text = ""
        End If
        If mskCEP IsNot Nothing Then
            mskCEP.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Município lookup. The WHERE clause uses whichever of Pais and UF hold a code: both give
    ''' "where cdPais = P and cdUF = U", only UF gives "where cdUF = U", and neither gives no
    ''' filter. glbRetorno asks for three values, read back in the same order by repeated
    ''' supRetiraRetorno calls.
    ''' </summary>
    Private Sub mskCidade_ButtonClick() Handles mskCidade.ButtonClick
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "Municipio"
        SULibrary.modSULIB.glbNomeTabela = "Municipio"
        SULibrary.modSULIB.glbCampo = "[cdMunicipio][NmMunicipio]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "[cdPais][cdUF][cdMunicipio]"
        SULibrary.modSULIB.glbSQL = "SELECT * FROM Municipio"
        If mskPais.Text <> "" And mskPais.Text <> "0" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
            End If
        Else
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdUF = " & mskUf.Text
            End If
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY NmMunicipio "


        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            ' Each parent is set and run through its Leave handler before the next value is taken.
            ' Pais comes first because its Change handler blanks UF and Cidade, which are assigned
            ' after it.
            mskPais.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskPais_Leave()
            mskUf.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskUF_Leave()
            mskCidade.Text = SULibrary.modSULIB.supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Checks the Município against Municipio using all three keys. Pais and UF must already hold
    ''' codes, because their Text goes into the SQL unquoted. A failed query is reported as
    ''' "Município não cadastrado". On success the name comes from glbSnapShot, the shared recordset
    ''' filled by supCreateRecordset; if no row is returned, the description stays empty and no
    ''' message is shown.
    ''' </summary>
    Private Sub CarregaDesricaoCidade()
        If mskCidade.Text = "" Or mskCidade.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskCidade)
            Exit Sub
        End If

        mskCidade.Description = ""
        If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
            SULibrary.modSULIB.glbSQL = "SELECT NmMunicipio FROM Municipio"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseEmpresaODBC, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.RecordsetODBC, SULibrary.modSUSQL.glbPlataforma) Then
                SULibrary.modSULIB.supSMsgBox("Município não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskCidade)
                Exit Sub
            Else
                If SULibrary.modSUSQL.glbSnapShot.EOF = False Then
                    mskCidade.Description = SULibrary.modSUSQL.glbSnapShot("nmMunicipio").Value
                    If (Trim(mskCidade.Description) = "") Then
                        SULibrary.modSULIB.supSMsgBox("Município não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                        SULibrary.modSULIB.supVoltaCampo(mskCidade)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the city name only when supValidaCampo accepts the field.
    ''' </summary>
    Private Sub mskCidade_Leave() Handles mskCidade.Leave
        If SULibrary.modSULIB.supValidaCampo(mskCidade) = True Then
            CarregaDesricaoCidade()
        End If
    End Sub

    ''' <summary>
    ''' A new city blanks Logradouro, Bairro, Número, Complemento and CEP; UF and Pais stay as they
    ''' are.
    ''' </summary>
    Private Sub mskCidade_Change() Handles mskCidade.Change
        If mskLogradouro IsNot Nothing Then
            mskLogradouro.Text = ""
        End If
        If mskBairro IsNot Nothing Then
            mskBairro.Text = ""
        End If
        If txtNumero IsNot Nothing Then
            txtNumero.Text = ""
        End If
        If txtComplemento IsNot Nothing Then
            txtComplemento.Text = ""
        End If
        If mskCEP IsNot Nothing Then
            mskCEP.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Filters by every parent code that is set, with "where" on the first condition and "and" on
    ''' the rest; only Cidade 7 gives " Where cdMunicipio = 7". The return list has five values.
    ''' Pais, UF and Município are applied through their Leave handlers, and the code and name then
    ''' fill mskLogradouro and its Description directly, with no second query.
    ''' </summary>
    Private Sub mskLogradouro_ButtonClick() Handles mskLogradouro.ButtonClick
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "Logradouro"
        SULibrary.modSULIB.glbNomeTabela = "Logradouro"
        SULibrary.modSULIB.glbCampo = "[cdLogradouro][NmLogradouro]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "[cdPais][cdUF][cdMunicipio][cdLogradouro][NmLogradouro]"
        SULibrary.modSULIB.glbSQL = "SELECT * FROM Logradouro"
        If mskPais.Text <> "" And mskPais.Text <> "0" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
            End If
            If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
            End If
        Else
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdUF = " & mskUf.Text
                If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
                End If
            Else
                If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where cdMunicipio = " & mskCidade.Text
                End If
            End If
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY NmLogradouro "


        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskPais.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskPais_Leave()
            mskUf.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskUF_Leave()
            mskCidade.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskCidade_Leave()

            ' The last two returned values are the Logradouro code and its name.
            mskLogradouro.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskLogradouro.Description = SULibrary.modSULIB.supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Verifies the Logradouro under the current Pais, UF and Município with four keys, querying
    ''' glbDatabaseEmpresaODBC like the Logradouro lookup. The parent codes must be filled, because
    ''' their Text goes into the SQL as is.
    ''' </summary>
    Private Sub CarregaDescricaoLogradouro()
        If mskLogradouro.Text = "" Or mskLogradouro.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLogradouro)
            Exit Sub
        End If

        SULibrary.modSULIB.glbSQL = "SELECT NmLogradouro FROM Logradouro"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdLogradouro = " & mskLogradouro.Text
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseEmpresaODBC, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetODBC, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSULIB.supSMsgBox("Logradouro não cadastrado.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskLogradouro)
            Exit Sub
        Else
            If SULibrary.modSUSQL.glbSnapShot.EOF = False Then
                mskLogradouro.Description = SULibrary.modSUSQL.glbSnapShot("NmLogradouro").Value
                If (Trim(mskLogradouro.Description) = "") Then
                    SULibrary.modSULIB.supSMsgBox("Logradouro não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                    SULibrary.modSULIB.supVoltaCampo(mskLogradouro)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskLogradouro_Leave() Handles mskLogradouro.Leave
        If SULibrary.modSULIB.supValidaCampo(mskLogradouro) = True Then
            CarregaDescricaoLogradouro()
        End If
    End Sub

    ''' <summary>
    ''' Shows six columns of Horario but returns only the code and the description, in that order;
    ''' they go straight into Text and Description.
    ''' </summary>
    Private Sub mskHorario_ButtonClick() Handles mskHorario.ButtonClick
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "Horário"
        SULibrary.modSULIB.glbNomeTabela = "Horario"
        SULibrary.modSULIB.glbCampo = "[cdHorario][dshorario][HrEntrada][HrInicioIntervalo][HrFimIntervalo][hrSaida]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição] [Entrada] [Início Intervalo] [Fim Intervalo] [Saída]"
        SULibrary.modSULIB.glbRetorno = "[cdHorario][dshorario]"
        SULibrary.modSULIB.glbSQL = "SELECT * from Horario "

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskHorario.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskHorario.Description = SULibrary.modSULIB.supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Resolves the code with BuscaDescricao on Horario. It uses no parent keys, so it does not
    ''' depend on the address fields.
    ''' </summary>
    Private Sub CarregaDescricaoHorario()
        If mskHorario.Text = "" Or mskHorario.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskHorario)
            Exit Sub
        End If

        mskHorario.Description = ""
        If mskHorario.Text <> "" And mskHorario.Text <> "0" Then
            mskHorario.Description = modComum.BuscaDescricao("Horario", mskHorario.Text, "cdHorario", "dshorario", "")
            If (Trim(mskHorario.Description) = "") Then
                SULibrary.modSULIB.supSMsgBox("Horário não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskHorario)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub mskHorario_Leave() Handles mskHorario.Leave
        If SULibrary.modSULIB.supValidaCampo(mskHorario) = True Then
            CarregaDescricaoHorario()
        End If
    End Sub

    ''' <summary>
    ''' Same filter and return layout as the Logradouro lookup, on the Bairro table: five values,
    ''' the last two being the chosen code and name.
    ''' </summary>
    Private Sub mskBairro_ButtonClick() Handles mskBairro.ButtonClick
        VBLibrary.VB6Methods.DoEvents6()

        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbItemSelect = ""
        VBLibrary.VB6Methods.Screen6.MousePointer = 0
        SULibrary.modSULIB.glbNomeDatabase = ""

        SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
        SULibrary.modSULIB.glbTituloConsulta = "Bairro"
        SULibrary.modSULIB.glbNomeTabela = "Bairro"
        SULibrary.modSULIB.glbCampo = "[cdBairro][NmBairro]"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbRetorno = "[cdPais][cdUF][cdMunicipio][cdBairro][NmBairro]"
        SULibrary.modSULIB.glbSQL = "SELECT * FROM Bairro"
        If mskPais.Text <> "" And mskPais.Text <> "0" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
            End If
            If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
            End If
        Else
            If mskUf.Text <> "" And mskUf.Text <> "0" Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdUF = " & mskUf.Text
                If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
                End If
            Else
                If mskCidade.Text <> "" And mskCidade.Text <> "0" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where cdMunicipio = " & mskCidade.Text
                End If
            End If
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY NmBairro "


        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        ' Values are taken in glbRetorno order: cdPais, cdUF, cdMunicipio, cdBairro, NmBairro.
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskPais.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskPais_Leave()
            mskUf.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskUF_Leave()
            mskCidade.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskCidade_Leave()

            mskBairro.Text = SULibrary.modSULIB.supRetiraRetorno()
            mskBairro.Description = SULibrary.modSULIB.supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = 0
    End Sub

    Private Sub mskBairro_Leave() Handles mskBairro.Leave
        If SULibrary.modSULIB.supValidaCampo(mskBairro) = True Then
            CarregaDescricaoBairro()
        End If
    End Sub

    ''' <summary>
    ''' Verifies the Bairro under the current Pais, UF and Município, which must be filled first
    ''' because their Text goes into the SQL as is. In Ler it runs before the Pais, UF and Cidade
    ''' descriptions and uses the codes just loaded.
    ''' </summary>
    Private Sub CarregaDescricaoBairro()
        If mskBairro.Text = "" Or mskBairro.Text = "0" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskBairro)
            Exit Sub
        End If

        SULibrary.modSULIB.glbSQL = "SELECT NmBairro FROM Bairro"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdPais = " & mskPais.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdUF = " & mskUf.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdMunicipio = " & mskCidade.Text
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdBairro = " & mskBairro.Text
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseEmpresaODBC, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RecordsetODBC, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSULIB.supSMsgBox("Bairro não cadastrado.", 48 + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(mskBairro)
            Exit Sub
        Else
            If SULibrary.modSUSQL.glbSnapShot.EOF = False Then
                mskBairro.Description = SULibrary.modSUSQL.glbSnapShot("NmBairro").Value

                If (Trim(mskBairro.Description) = "") Then
                    SULibrary.modSULIB.supSMsgBox("Bairro não cadastrado.", 48 + MsgBoxStyle.OkOnly)
                    SULibrary.modSULIB.supVoltaCampo(mskBairro)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a group box docked to the top of its parent and sized to its contents; the caller
    ''' adds it to tbTCE.
    ''' </summary>
    Private Function IncluirGroupBox(ByVal name As String, ByVal text As String, ByVal tabOrder As Integer) As SUControls.SUFrame
        Dim gb As New SUControls.SUFrame
        gb.Name = name
        gb.Text = text
        gb.AutoSize = True
        gb.TabStop = True
        gb.Dock = System.Windows.Forms.DockStyle.Top
        gb.TabIndex = tabOrder
        Return gb
    End Function

    ''' <summary>
    ''' Appends one tab to the form's sTabLocal control and selects it. With 3 tabs, Tabs becomes 4
    ''' and the new tab's index is 3; that tab gets the caption " TCE", becomes the current tab and
    ''' is kept in currentTabIndex. Init relies on this selection to pick up the new TabPage.
    ''' </summary>
    Private Sub IncluirNovaAba(ByVal parForm As VBLibrary.VB6Form)
        suTabLocal = parForm.Controls6.Item("sTabLocal")
        suTabLocal.Tabs += 1
        suTabLocal.TabCaption(suTabLocal.Tabs - 1) = " TCE"
        suTabLocal.Tab = suTabLocal.Tabs - 1
        currentTabIndex = suTabLocal.Tabs - 1
    End Sub

    ''' <summary>
    ''' Always allows grid rows to be inserted and deleted; this class creates no grid.
    ''' </summary>
    Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function

    ''' <summary>
    ''' No checks before deletion, so Excluir can always proceed.
    ''' </summary>
    Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir

        Return True

    End Function

    ''' <summary>
    ''' Loads nothing for intervals and reports success.
    ''' </summary>
    Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 as the type value for this tab.
    ''' </summary>
    Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
