' Declares shared enumerations and plain record structures that other parts of the program use.
' enuTipoFundamentacao lists legal grounds for procurement, and each member carries an EnumValue
' attribute holding its citation text. enuTipoValorReferencia tells the two kinds of reference
' value apart. The structures hold fields only, with no behaviour, so assigning one copies every
' field, and a new instance starts with Nothing strings, zero numbers and False flags.
Imports System.Windows.Forms.SendKeys
Imports System.Runtime.InteropServices.Marshal
Imports VBLibrary

''' <summary>
''' The base type is Short and only 1 and 2 are assigned, so a field of this type that was never set
''' holds 0, which matches no member and is not Edital.
''' </summary>
Public Module modEnuValorReferenciaLC
    Public Enum enuTipoValorReferencia As Short
        Edital = 1
        Manutencao = 2
    End Enum
End Module

Public Module modEnuTipoFundamentacao
    ''' <summary>
    ''' Members without an initializer are numbered from 0 in declaration order, so A24I = 0 through
    ''' A24XXXIV = 33, then A25CAPT = 34 up to A25III = 37. Inserting, removing or reordering any
    ''' member shifts every value after it, and any number already stored for a later member would
    ''' then mean a different ground.
    ''' </summary>
    Public Enum enuTipoFundamentacao

        'Art. 24
        <EnumValue("Art. 24, inc. I, da Lei nº 8.666/93")> A24I
        <EnumValue("Art. 24, inc. II, da Lei nº 8.666/93")> A24II
        <EnumValue("Art. 24, inc. III, da Lei nº 8.666/93")> A24III
        <EnumValue("Art. 24, inc. IV, da Lei nº 8.666/93")> A24IV
        <EnumValue("Art. 24, inc. V, da Lei nº 8.666/93")> A24V
        <EnumValue("Art. 24, inc. VI, da Lei nº 8.666/93")> A24VI
        <EnumValue("Art. 24, inc. VII, da Lei nº 8.666/93")> A24VII
        <EnumValue("Art. 24, inc. VIII, da Lei nº 8.666/93")> A24VIII
        <EnumValue("Art. 24, inc. XIX, da Lei nº 8.666/93")> A24XIX
        <EnumValue("Art. 24, inc. X, da Lei nº 8.666/93")> A24X
        <EnumValue("Art. 24, inc. XI, da Lei nº 8.666/93")> A24XI
        <EnumValue("Art. 24, inc. XII, da Lei nº 8.666/93")> A24XII
        <EnumValue("Art. 24, inc. XIII, da Lei nº 8.666/93")> A24XIII
        <EnumValue("Art. 24, inc. XIV, da Lei nº 8.666/93")> A24XIV
        <EnumValue("Art. 24, inc. XV, da Lei nº 8.666/93")> A24XV
        <EnumValue("Art. 24, inc. XVI, da Lei nº 8.666/93")> A24XVI
        <EnumValue("Art. 24, inc. XVII, da Lei nº 8.666/93")> A24XVII
        <EnumValue("Art. 24, inc. XVIII, da Lei nº 8.666/93")> A24XVIII
        <EnumValue("Art. 24, inc. XXIX, da Lei nº 8.666/93")> A24XXIX
        <EnumValue("Art. 24, inc. XX, da Lei nº 8.666/93")> A24XX
        <EnumValue("Art. 24, inc. XXI, da Lei nº 8.666/93")> A24XXI
        <EnumValue("Art. 24, inc. XXII, da Lei nº 8.666/93")> A24XXII
        <EnumValue("Art. 24, inc. XXIII, da Lei nº 8.666/93")> A24XXIII
        <EnumValue("Art. 24, inc. XXIV, da Lei nº 8.666/93")> A24XXIV
        <EnumValue("Art. 24, inc. XXV, da Lei nº 8.666/93")> A24XXV
        <EnumValue("Art. 24, inc. XXVI, da Lei nº 8.666/93")> A24XXVI
        <EnumValue("Art. 24, inc. XXVII, da Lei nº 8.666/93")> A24XXVII
        <EnumValue("Art. 24, inc. XXVIII, da Lei nº 8.666/93")> A24XXVIII
        <EnumValue("Art. 24, inc. XXXIX, da Lei nº 8.666/93")> A24XXXIX
        <EnumValue("Art. 24, inc. XXX, da Lei nº 8.666/93")> A24XXX
        <EnumValue("Art. 24, inc. XXXI, da Lei nº 8.666/93")> A24XXXI
        <EnumValue("Art. 24, inc. XXXII, da Lei nº 8.666/93")> A24XXXII
        <EnumValue("Art. 24, inc. XXXIII, da Lei nº 8.666/93")> A24XXXIII
        <EnumValue("Art. 24, inc. XXXIV, da Lei nº 8.666/93")> A24XXXIV

        'Art. 25
        <EnumValue("Art. 25, caput, da Lei nº 8.666/93")> A25CAPT
        <EnumValue("Art. 25, inc. I, da Lei nº 8.666/93")> A25I
        <EnumValue("Art. 25, inc. II, da Lei nº 8.666/93")> A25II
        <EnumValue("Art. 25, inc. III, da Lei nº 8.666/93")> A25III

        ''' <summary>
        ''' These three members take 38, 39 and 40. The next three are aliases, so Outra = 38,
        ''' OutrosAlienacao = 39 and OutrosLicitacao = 40. Turning one of these numbers back into a
        ''' name can give either of its two names, and all six share the text "Outra", so that text
        ''' cannot tell them apart.
        ''' </summary>
        <EnumValue("Outra")> OUTD
        <EnumValue("Outra")> OUTC
        <EnumValue("Outra")> OUTI
        <EnumValue("Outra")> Outra = OUTD
        <EnumValue("Outra")> OutrosAlienacao = OUTC
        <EnumValue("Outra")> OutrosLicitacao = OUTI

        'Art. 14 da Lei Federal 11.947/2009 - Chamada Pública
        <EnumValue("Chamada Publica - Lei Federal 11.947/2009")> A14I11947

        'Novo Art. 74 Lei 14.133/2021
        <EnumValue("Art. 74, ""caput"", da Lei nº 14.133/21")> A74CAPT
        ''' <summary>
        ''' Numbering resumes from the last alias. Because OutrosLicitacao = 40, the chamada pública
        ''' member is 41, A74CAPT is 42 and this member is 43, with no gap left by the aliases.
        ''' </summary>
        <EnumValue("Art. 74, inc. I, da Lei nº 14.133/21")> A74I
        <EnumValue("Art. 74, inc. II, da Lei nº 14.133/21")> A74II
        <EnumValue("Art. 74, inc. III, da Lei n° 14.133/21")> A74III
        <EnumValue("Art. 74, inc. IV, da Lei nº 14.133/21")> A74IV
        <EnumValue("Art. 74, inc. V, da Lei nº 14.133/21")> A74V

        'Novo Art. 75 Lei 14.133/2021
        <EnumValue("Art. 75, inc. I, da Lei nº 14.133/21")> A75I
        <EnumValue("Art. 75, inc. II, da Lei nº 14.133/21")> A75II
        <EnumValue("Art. 75, inc. III, da Lei n° 14.133/21")> A75III
        <EnumValue("Art. 75, inc. IV, da Lei n° 14.133/21")> A75IV
        <EnumValue("Art. 75, inc. V, da Lei n° 14.133/21")> A75V
        <EnumValue("Art. 75, inc. VI, da Lei n° 14.133/21")> A75VI
        <EnumValue("Art. 75, inc. VII, da Lei n° 14.133/21")> A75VII
        <EnumValue("Art. 75, inc. VIII, da Lei n° 14.133/21")> A75VIII
        <EnumValue("Art. 75, inc. IX, da Lei n° 14.133/21")> A75IX
        <EnumValue("Art. 75, inc. X, da Lei nº 14.133/21")> A75X
        <EnumValue("Art. 75, inc. XI, da Lei nº 14.133/21")> A75XI
        <EnumValue("Art. 75, inc. XII, da Lei nº 14.133/21")> A75XII
        <EnumValue("Art. 75, inc. XIII, da Lei nº 14.133/21")> A75XIII
        <EnumValue("Art. 75, inc. XIV, da Lei nº 14.133/21")> A75XIV
        <EnumValue("Art. 75, inc. XV, da Lei nº 14.133/21")> A75XV
        <EnumValue("Art. 75, inc. XVI, da Lei nº 14.133/21")> A75XVI

        'Novo Art. 76 Lei 14.133/2021
        <EnumValue("Art. 76, inc. I, da Lei nº 14.133/21")> A76I
        <EnumValue("Art. 76, inc. II, da Lei nº 14.133/21")> A76II
        <EnumValue("Art. 76, inc. III, da Lei nº 14.133/21")> A76III

    End Enum
End Module
''' <summary>
''' Dim inside a Structure declares public fields. All six are strings that start as Nothing, not as
''' empty text.
''' </summary>
Public Structure typContatoComercial
    Dim cdTipoContato As String
    Dim inTipoContato As String
    Dim DsNumDescContato As String
    Dim nmPessoaContato As String
    Dim dsObservacao As String
    Dim dsToolTip As String
End Structure
''' <summary>
''' The start and end dates are kept as text, so any ordering or date arithmetic needs the values
''' parsed first. inFisicoJuridico is the only numeric field.
''' </summary>
Public Structure typRepresentante
    Dim cdRepresentante As String
    Dim nrCNPJCPF As String
    Dim cdFornecedor As String
    Dim nmFornecedor As String
    Dim tipo As String
    Dim dtInicio As String
    Dim dTermino As String
    Dim inFisicoJuridico As Short
End Structure
''' <summary>
''' The three Short fields start at 0 in a new instance, and the structure puts no limit on the
''' values they may take.
''' </summary>
Public Structure typMudaCampo
    Dim tFields As String
    Dim tName As String
    Dim tUnique As Short
    Dim tPrimary As Short
    Dim tAlterar As Short
End Structure
Public Structure typMaterialLocal
    Dim cdLocalizacao As String
    Dim cdLocalReduzido As String
    Dim dsLocalizacao As String
End Structure
Public Structure typContaCorrenteFornecedor
    Dim cdBanco As String
    Dim cdAgencia As String
    Dim DgAgencia As String
    Dim cdContaCorrente As String
    Dim DgContaCorrente As String
    Dim cdTipoContaCorrente As String
End Structure
Public Structure typBancoAgencia
    Dim cdAgencia As String
    Dim DgAgencia As String
    Dim nmAgencia As String
End Structure
''' <summary>
''' A new instance has dtGravaDoc at Date.MinValue, with both Boolean flags False and the strings
''' Nothing. A value that was never set must therefore be told apart from a real date explicitly.
''' </summary>
Public Structure typDocumentos
    Dim nrSequencia As Integer
    Dim dsDocumento As String
    Dim inTipoFormato As Short
    Dim dsTipoFormato As String
    Dim dtGravaDoc As Date
	Dim inCarregado As Boolean
	Dim endArquivo As String
	Dim inAlterado As Boolean
End Structure

''' <summary>
''' The codes are numeric, so any leading zeros in their written form are not kept and must be added
''' back by whoever formats them.
''' </summary>
Public Structure typLogradouro
    Dim CdLogradouro As Integer
    Dim nrSegmento As Short
    Dim DsSegmento As String
    Dim CdTipoLogradouro As Short
    Dim cdBairro As Integer
    Dim cdCep As Integer
End Structure
''' <summary>
''' The quantities and the replenishment period are strings here, so they must be converted before
''' any calculation.
''' </summary>
Public Structure typControleEstoque
    Dim cdAlmoxarifado As String
    Dim dsAlmoxarifado As String
    Dim cdMaterial As String
    Dim QtdeEstoqueMinimo As String
    Dim QtdeEstoqueMedio As String
    Dim QtdeEstoqueMaximo As String
    Dim PerReposicao As String
End Structure
''' <summary>
''' Unlike typControleEstoque, the limits here are counts of months as Short, so each value stays
''' between -32768 and 32767.
''' </summary>
Public Structure typControleEstoqueEmMeses
    Dim cdAlmoxarifado As String
    Dim dsAlmoxarifado As String
    Dim cdMaterial As String
    Dim numeroMesesEstoqueMaximo As Short
    Dim numeroMesesEstoqueMinimo As Short
    Dim numeroMesesCalculoMediaConsumo As Short
End Structure
