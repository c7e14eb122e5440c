' Seeds the legal-basis types and their links to process codes for one country and for the state
' whose code is looked up with "RS". Atualiza is the only public method. It first calls
' InsereFundamentacao, which sends one row per member of enuTipoFundamentacaoLegal to
' clsTipoFundamentacaoService, keyed by the member name. It then calls
' InsereRelacionamentoModalidade, which links fixed member names to the process codes CHP, PRD,
' PRI and PDE. Both steps read the cdPais and cdUF values captured when the instance is built.
' When the state code comes back as 0, neither step runs.
Imports [AS].Comum

''' <summary>
''' The only state is the two codes below, fixed at construction. To work with a different country,
''' build a new instance after glbPrefeitura has changed.
''' </summary>
Public Class clsTabelaFixa_TCERS_TIPO_FUNDAMENTACAO
#Region "Propriedades"
    ''' <summary>
    ''' This initializer runs on every New, ahead of the empty constructor body, so creating the
    ''' object already performs the state lookup. glbPrefeitura must be ready when the instance is
    ''' created, because it is read at that moment. Atualiza treats a result of 0 as the signal to
    ''' write nothing, so a failed lookup that returns 0 does not raise an error.
    ''' </summary>
    Private Property cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, "RS")
    ''' <summary>
    ''' Short is a value type, so this keeps the country code as it was at construction. A later
    ''' change to glbPrefeitura.cdPais does not reach this instance. The state lookup above reads
    ''' the same source, so the two codes describe the same country as long as nothing changes
    ''' glbPrefeitura between the two initializers.
    ''' </summary>
    Private Property cdPais As Short = glbPrefeitura.cdPais
#End Region

#Region "Construtor"
    ''' <summary>
    ''' The body is empty, but the two property initializers above run as part of it. Constructing
    ''' the object is therefore not free: it performs the state lookup every time.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Entry point for the whole seed. The order is types first, links second, and both steps use
    ''' the same cdPais and cdUF pair. An exception from InsereFundamentacao propagates straight out
    ''' of this method, so in that case no link calls are made.
    ''' </summary>
    Public Sub Atualiza()

        ' When the "RS" lookup yields 0, the method returns without writing anything and without
        ' raising an error. The caller gets no signal that the seed was skipped, so a caller that
        ' needs to know must check for itself.
        If Me.cdUF <> 0 Then
            ' Every enum member gets a type row, whether or not it is given a link below. A member
            ' that appears in the enum but in none of the link groups is still stored.
            InsereFundamentacao()
            ' This step comes second because each link names its type by the same member-name
            ' string that the previous step passed as the key. The service therefore receives the
            ' type names before any link refers to them.
            InsereRelacionamentoModalidade()

        End If

    End Sub

    ''' <summary>
    ''' This step walks the enum at run time rather than using a fixed list. A member added to the
    ''' enum is inserted on the next run with no change here. The link method is different: it needs
    ''' an explicit new line before the member is linked to any code.
    ''' </summary>
    Private Sub InsereFundamentacao()

        ' clsTceRS here and clsTCERS in the link method are the same type, because Visual Basic
        ' names are not case-sensitive. Enum.GetValues returns the members sorted by their
        ' underlying values, not in declaration order. The insert order therefore follows those
        ' values. Each boxed value's ToString gives the member name, which is the same text the
        ' link calls produce.
        For Each valorEnum As Object In [Enum].GetValues(GetType(clsTceRS.enuTipoFundamentacaoLegal))
            ' The member name from ToString is the key, so renaming a member changes the stored
            ' key. The link calls must keep using that same name. The second argument is
            ' whatever BuscaDescricao returns for the member.
            clsTipoFundamentacaoService.InsereTipoFundamentacaoLegal(valorEnum.ToString, clsEnumValueUtils.BuscaDescricao(valorEnum), cdPais, cdUF)
        Next

    End Sub

    ''' <summary>
    ''' Hard-coded pairs of process code and type name, each scoped to cdPais and cdUF. Members are
    ''' referenced directly, so removing a member from the enum stops this from compiling rather
    ''' than failing at run time. The same type may be linked to several codes; for example,
    ''' A24I is linked to both PRD and PDE. A new type is linked to no code until a
    ''' line is added here.
    ''' </summary>
    Private Sub InsereRelacionamentoModalidade()
        'Adição
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("CHP", clsTCERS.enuTipoFundamentacaoLegal.LF13019.ToString, cdPais, cdUF)
        ' CHP gets only the two Article 29 types. A28II is a different member and is linked
        ' under PDE instead.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("CHP", clsTCERS.enuTipoFundamentacaoLegal.A28I.ToString, cdPais, cdUF)
        'Prestação de Contas de Convênio-Repasse
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24I.ToString, cdPais, cdUF)
        ' The PRD group continues through A30IIE. PDE repeats every one of these
        ' links, so a type added or removed here usually needs the same change in the PDE group.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24II.ToString, cdPais, cdUF)
        ' The process codes are plain string literals. A misspelt code such as "PDR" still
        ' compiles and is passed through unchanged, while a misspelt member name is caught by the
        ' compiler. Check the literal whenever a line is copied from one group to another.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24III.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24IV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24V.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24VII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24VIII.ToString, cdPais, cdUF)
        ' The A24 links to PRD are not in numeric order, and the A24 run has gaps. For example,
        ' there is no A24VI, A24IX, A24XIV or A24XV link in either PRD or PDE. The gaps are the
        ' same in both groups.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24X.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XVII.ToString, cdPais, cdUF)
        ' Within A24, this group lists A24XXIII, A24XXIV, A24XXVI and A24XXVII before A24XX and
        ' A24XXII, and A24XXI comes only after the A75 block. To find a PRD line's twin in PDE,
        ' search by member name, because PDE inserts extra links between the shared ones.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXIII.ToString, cdPais, cdUF)

        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXIV.ToString, cdPais, cdUF)
        ' A24XXVI here and A75I further down are two distinct members,
        ' and both are linked. Do not merge them without merging their types.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXVII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXXIV.ToString, cdPais, cdUF)
        ' The A75 members run from here to A75XVI, 18 links in all. PDE repeats all 18, in exactly
        ' this order, so an edit to this block usually belongs in both places.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IIIA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IIIB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVE.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVJ.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVK.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVL.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IVM.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75IX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75VII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75VIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75XI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75XIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75XIV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75XV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A75XVI.ToString, cdPais, cdUF)
        ' A24XXI comes here, after the A75 members, in both PRD and PDE. It is not next to the
        ' other A24 links in either group.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A24XXI.ToString, cdPais, cdUF)
        ' Only A29XII through A29XVIII go to PRD and PDE. A29I to A29XI are linked to PRI instead,
        ' so the A29 members are split by number between the groups. Moving one A29 member between
        ' groups means moving it in both PRD and PDE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XIV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XVII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A29XVIII.ToString, cdPais, cdUF)
        ' A30 and A30I are members separate from A30CAPT, which is linked only under PDE. Linking
        ' A30 here does not link A30CAPT.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30IIA.ToString, cdPais, cdUF)
        ' A30IIB and A30IIC are separate members. Both are linked to PRD and to PDE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30IIB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30IIC.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30IID.ToString, cdPais, cdUF)
        ' This is the last PRD link. PRD has 54 links in total, counting from A24I to here. A30IIF
        ' and A30IIG continue the A30II letters but are absent from PRD; they appear only under
        ' PDE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.A30IIE.ToString, cdPais, cdUF)

        'Eventos complementares à Prestação de Contas de Convênio-Repasse
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A25CAPT.ToString, cdPais, cdUF)
        ' Within this method, the members in this group are linked only to PRI. No other code
        ' here shares them.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A25I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A25II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A25III.ToString, cdPais, cdUF)
        ' A74CAPT through A74V form 13 links, all for PRI, with the A74III letters running A to H
        ' without a gap. Together with the four A25 members and eleven A29 members, PRI has 28
        ' links.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74CAPT.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIC.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIID.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIE.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIF.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIG.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IIIH.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74IV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A74V.ToString, cdPais, cdUF)
        ' A29I to A29XI, linked here to PRI, are not linked to PRD, PDE or CHP in this method. The
        ' higher A29 numbers go the other way.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29III.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29IV.ToString, cdPais, cdUF)
        ' A29IX sits between A29IV and A29V rather than in numeric order. The order of these calls
        ' does not change which links are requested, so it can be rearranged without affecting the
        ' set sent to the service.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29IX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29V.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29VI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29VII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29VIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29X.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.A29XI.ToString, cdPais, cdUF)

        'Pedido de Providências- PET (vide anexo 2.7.1)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24I.ToString, cdPais, cdUF)
        ' The PDE group is the PRD group in the same order, plus eight extra links. The extras are
        ' A28II, A30IIF, A30IIG, A31,
        ' OUTI, OUTC, OUTD and
        ' A30CAPT.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24II.ToString, cdPais, cdUF)
        ' Placed between A24II and A24III, this is the first of the eight PDE-only links. Its
        ' sibling A28I goes only to CHP. Apart from the eight extras, the PDE lines keep the PRD
        ' order, so the two groups can be compared one line at a time once the extras are skipped.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A28II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24III.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24IV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24V.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24VII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24VIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24X.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XIII.ToString, cdPais, cdUF)
        ' The first of the IU_*_Valores members that only PDE uses. The other four follow
        ' A24XVII below.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIF.ToString, cdPais, cdUF)
        ' From here PDE resumes the PRD sequence at A24XVI and A24XVII, after the PDE-only A30IIF
        ' inserted just above.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XVII.ToString, cdPais, cdUF)
        ' A30IIG and A30IIF extend the A30IIA to A30IIE run seen in both groups. Unlike those
        ' five, they are placed in the middle of the A24 run and only under PDE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIG.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A31.ToString, cdPais, cdUF)
        ' OUTI, OUTC and OUTD, together with A30CAPT, close the run of PDE-only links that starts
        ' with A30IIG and A31. None of these four appears under CHP, PRD or PRI.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.OUTI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.OUTC.ToString, cdPais, cdUF)
        ' OUTD and A30CAPT are distinct from the PR_ and DC_
        ' members with similar names. Only PDE uses these two.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.OUTD.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30CAPT.ToString, cdPais, cdUF)
        ' PDE rejoins the PRD order here at A24XXIII and follows it to the end with no further
        ' extras. From this line on, each PDE line has a PRD twin in the same relative position.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXIV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXVII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXXIV.ToString, cdPais, cdUF)
        ' These are the same 18 A75 links as PRD, in the same order, from A75I to A75XVI.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75II.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IIIA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IIIB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVE.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVJ.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVK.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVL.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IVM.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75IX.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75VII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75VIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75XI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75XIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75XIV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75XV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A75XVI.ToString, cdPais, cdUF)
        ' A24XXI and the run from A29XII to A29XVIII match PRD line for line. The lower A29
        ' members stay with PRI only.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A24XXI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XIII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XIV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XVI.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XVII.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A29XVIII.ToString, cdPais, cdUF)
        ' A30, A30I and then A30IIA to A30IIE follow, as in PRD. The PDE-only A30IIF and A30IIG
        ' were linked earlier, not after A30IIE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30I.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIA.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIC.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IID.ToString, cdPais, cdUF)
        ' This is the last link. PDE has 62 links: the 54 of PRD plus the eight extras. The method
        ' makes 146 calls in all: 2 for CHP, 54 for PRD, 28 for PRI and 62 for PDE. Recounting
        ' these totals after an edit shows whether PRD and PDE have drifted apart.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.A30IIE.ToString, cdPais, cdUF)
    End Sub

#End Region

End Class
