' Turns the portal's field-definition tables into a grid of editable person fields, reads the
' instance's parameters, and opens an edit panel for one group or subgroup of that grid.
' InicializaCampos fills glfGrid.Dados with field rows plus group and subgroup header rows.
' zzzMontaEdicao reads those rows back, so it depends on the grid having been built first. It
' creates one label and masked field per matching row, stacks them vertically and sizes the panel
' around them. For the address group and for group 1, subgroup 1, it then applies enabling rules
' keyed on each control's Tag and on the current field contents.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase


    ' Variáveis privadas
    Public WithEvents fraLegenda As SUFrame
    ''' <summary>
    ''' Host surface for fraEdicao; zzzMontaEdicao sizes it 200 larger than the frame and brings it
    ''' to the front.
    ''' </summary>
    Public WithEvents picEdicao As SUPictureBox
    Public WithEvents fraEdicao As SUFrame
    Public WithEvents cmdEdicaoAltera As SUCommandButton
    Public WithEvents cmdEdicaocancela As SUCommandButton


    ''' <summary>
    ''' Fills glfGrid.Dados once from the definition tables and redraws the grid. Real fields are
    ''' marked with Detalhe "0"; group and subgroup headers get Detalhe "1" and cdCampo "0", which
    ''' is how zzzMontaEdicao later finds captions.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim rsCampos As DAORecordset
        Dim sqlCampos As String
        Dim intGrupoAnterior As Short
        Dim intSubGrupoAnterior As Short

        ' The LEFT JOIN keeps every field definition even when the current instance has no
        ' settings row for it; the instance columns then come back null, which is why NM_TABELA_DB
        ' and in_obrigatorio are tested with IsNull below.
        sqlCampos = "Select *, C.ID AS ID_CAMPO From PORTAL_CAMPOBASEDADOS_CAMPO C" & _
                    " LEFT JOIN PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA CI ON (CI.ID_PORTAL_CAMPOBASEDADOS_CAMPO = C.ID" & _
                                                                        " AND CI.ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID & ")" & _
                    " ORDER BY C.CD_GRUPO, C.CD_SUBGRUPO, C.NR_ORDEM, C.CD_CAMPO_DB"

        ' If the recordset cannot be created, the grid is neither filled nor redrawn.
        If supCreateRecordset(sqlCampos, 0, Nothing, glbDataBaseODBC, glbSQLForwardOnly, glbPlataforma, rsCampos) Then

            ' Starting both trackers at -1 guarantees that the first header row read differs from
            ' the previous one and is inserted.
            intGrupoAnterior = -1
            intSubGrupoAnterior = -1

            Do While rsCampos.EOF = False
                ' Rows with a positive CD_CAMPO_DB are real fields. They are inserted only when
                ' the instance join supplied a table name (NM_TABELA_DB not null).
                If rsCampos.Item("CD_CAMPO_DB").Value > 0 Then
                    glfGrid.Dados.Fields("Detalhe").AsString = "0"

                    glfGrid.Dados.Fields("Campo").AsString = rsCampos.Item("DS_CAMPO").Value
                    glfGrid.Dados.Fields("Grupo").AsInteger = rsCampos.Item("cd_grupo").Value
                    glfGrid.Dados.Fields("SubGrupo").AsInteger = rsCampos.Item("cd_subgrupo").Value

                    If IsNull(rsCampos.Item("NM_TABELA_DB").Value) = False Then
                        glfGrid.Dados.Fields("nmTabela").AsString = rsCampos.Item("NM_TABELA_DB").Value
                        glfGrid.Dados.Fields("cdCampo").AsString = rsCampos.Item("CD_CAMPO_DB").Value
                        glfGrid.Dados.Fields("nmCampo").AsString = rsCampos.Item("NM_CAMPO_DB").Value
                        glfGrid.Dados.Fields("tpCampo").AsString = rsCampos.Item("TP_CAMPO_DB").Value
                        glfGrid.Dados.Fields("nrTamanho").AsString = rsCampos.Item("NR_TAMANHO_DB").Value
                        glfGrid.Dados.Fields("nrDecimais").AsString = rsCampos.Item("NR_DECIMAIS_DB").Value
                        glfGrid.Dados.Fields("cdChaveEstrangeira").AsString = rsCampos.Item("CD_CHAVEESTRANGEIRA_DB").Value

                        ' Required flag: null or 0 gives "N" and any other value gives "S". For
                        ' example, a field with no instance row is stored as not required.
                        If IsNull(rsCampos.Item("in_obrigatorio").Value) Then
                            glfGrid.Dados.Fields("Obrigatorio").AsString = "N"
                        ElseIf rsCampos.Item("in_obrigatorio").Value = 0 Then
                            glfGrid.Dados.Fields("Obrigatorio").AsString = "N"
                        Else
                            glfGrid.Dados.Fields("Obrigatorio").AsString = If(rsCampos.Item("in_obrigatorio").Value = 0, "N", "S")
                        End If

                        glfGrid.Dados.Insert()
                    End If
                End If

                ' A subgroup header needs CD_CAMPO_DB = 0, positive group and subgroup codes, and
                ' a description other than "SEM_SUBGRUPO". Only subgroup codes are compared, so a
                ' repeated header row for the same subgroup is skipped.
                If (rsCampos.Item("CD_CAMPO_DB").Value = 0) And (rsCampos.Item("cd_subgrupo").Value > 0) And (rsCampos.Item("cd_grupo").Value > 0) And (rsCampos.Item("DS_CAMPO").Value <> "SEM_SUBGRUPO") Then
                    If intSubGrupoAnterior <> rsCampos.Item("cd_subgrupo").Value Then
                        glfGrid.Dados.Fields("Detalhe").AsString = "1"
                        glfGrid.Dados.Fields("cdCampo").AsString = "0"
                        ' Three leading spaces indent subgroup captions under their group in the
                        ' grid; zzzMontaEdicao trims them for the frame caption.
                        glfGrid.Dados.Fields("Campo").AsString = "   " & rsCampos.Item("DS_CAMPO").Value
                        glfGrid.Dados.Fields("Grupo").AsInteger = rsCampos.Item("cd_grupo").Value
                        glfGrid.Dados.Fields("SubGrupo").AsInteger = rsCampos.Item("cd_subgrupo").Value
                        glfGrid.Dados.Fields("Obrigatorio").AsString = "N"
                        intSubGrupoAnterior = rsCampos.Item("cd_subgrupo").Value
                        glfGrid.Dados.Insert()
                    End If
                End If

                ' A group header has subgroup 0. Resetting intSubGrupoAnterior to 0 lets the next
                ' group's subgroups appear again. For example, the ordered rows (1,0), (1,1),
                ' (2,0), (2,1) yield four headers, even though subgroup 1 repeats.
                If (rsCampos.Item("CD_CAMPO_DB").Value = 0) And (rsCampos.Item("cd_subgrupo").Value = 0) And (rsCampos.Item("cd_grupo").Value > 0) Then
                    If intGrupoAnterior <> rsCampos.Item("cd_grupo").Value Then
                        glfGrid.Dados.Fields("Detalhe").AsString = "1"
                        glfGrid.Dados.Fields("cdCampo").AsString = "0"
                        glfGrid.Dados.Fields("Campo").AsString = rsCampos.Item("DS_CAMPO").Value
                        glfGrid.Dados.Fields("Grupo").AsInteger = rsCampos.Item("cd_grupo").Value
                        glfGrid.Dados.Fields("SubGrupo").AsInteger = rsCampos.Item("cd_subgrupo").Value
                        glfGrid.Dados.Fields("Obrigatorio").AsString = "N"
                        intGrupoAnterior = rsCampos.Item("cd_grupo").Value
                        intSubGrupoAnterior = rsCampos.Item("cd_subgrupo").Value
                        glfGrid.Dados.Insert()
                    End If
                End If

                rsCampos.MoveNext()
            Loop
            ' The recordset was opened forward-only and is closed here, then the grid is rewound
            ' before it is built and refreshed.
            rsCampos.Close()
            glfGrid.Dados.MoveFirst()
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        End If


    End Sub
    ''' <summary>
    ''' Sets glfDataLimiteDemitidos to "01/01/1900" first. It is replaced by DT_CONSIDERADEMITIDOS
    ''' only when the instance's first PORTAL_PARAMETROS row has IN_CONSIDERADEMITIDOS true. With no
    ''' row, a false flag or a failed query, the default stays.
    ''' </summary>
    Private Sub LeituraParametros()
        Dim sqlParam As String
        Dim rsPar As DAORecordset

        sqlParam = "SELECT * FROM PORTAL_PARAMETROS"
        glfDataLimiteDemitidos = "01/01/1900"

        If supCreateRecordset(sqlParam & " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID, 0, Nothing, glbDataBaseODBC, glbSQLForwardOnly, glbPlataforma, rsPar) Then
            If Not (rsPar.EOF) Then
                If rsPar.Item("IN_CONSIDERADEMITIDOS").Value = True Then
                    glfDataLimiteDemitidos = rsPar.Item("DT_CONSIDERADEMITIDOS").Value
                End If
            End If
            rsPar.Close()
        End If

    End Sub

    ''' <summary>
    ''' Deletes from glbDiretorioTemp each file named in the attachment grid's "Arquivo" column.
    ''' Because of On Error Resume Next, a file that is missing or locked does not stop the loop,
    ''' and the remaining files are still attempted. The grid cursor ends at EOF.
    ''' </summary>
    Private Sub zzzDeletaArquivosTemporarios()
        On Error Resume Next

        If glfGridAnexos.Dados.Count > 0 Then
            glfGridAnexos.Dados.MoveFirst()
            Do While glfGridAnexos.Dados.EOF = False
                Kill(glbDiretorioTemp & glfGridAnexos.Dados.FieldByName("Arquivo").AsString)
                glfGridAnexos.Dados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Sets the address fields of the edit panel by Tag. The loops start at 1, matching the indices
    ''' zzzMontaEdicao loads.
    ''' </summary>
    Private Sub zzzHabilitaEndereco()
        Dim intContCaption As Short

        ' This is a string comparison, so "" and "0" take the Else branch, while a value such as
        ' "123" takes this one. With a street code present, neighbourhood, street type, name,
        ' segment and CEP are locked. State, municipality, code, number and complement stay
        ' editable.
        If zzzConteudoCampoPorTag("CD_LOGRADOURO") > "0" Then
            For intContCaption = 1 To mskCampo.Count - 1
                Select Case mskCampo(intContCaption).Tag
                    Case "CD_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "SG_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "CD_MUNICIPIO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_MUNICIPIO"
                        mskCampo(intContCaption).Enabled = True

                    Case "CD_BAIRRO"
                        mskCampo(intContCaption).Enabled = False
                    Case "NM_BAIRRO"
                        mskCampo(intContCaption).Enabled = False
                    Case "CD_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = False
                    Case "DS_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = False
                    Case "NM_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = False
                    Case "CD_LOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NR_SEGMENTO"
                        mskCampo(intContCaption).Enabled = False
                    Case "NM_LOGRADOURO"
                        mskCampo(intContCaption).Enabled = False
                    Case "NR_ENDERECO"
                        mskCampo(intContCaption).Enabled = True
                    Case "DS_COMPLEMENTO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NR_CEP"
                        mskCampo(intContCaption).Enabled = False
                End Select
            Next
        Else
            ' Without a street code, every address field is editable.
            For intContCaption = 1 To mskCampo.Count - 1
                Select Case mskCampo(intContCaption).Tag
                    Case "CD_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "SG_UF"
                        mskCampo(intContCaption).Enabled = True
                    Case "CD_MUNICIPIO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_MUNICIPIO"
                        mskCampo(intContCaption).Enabled = True

                    Case "CD_BAIRRO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_BAIRRO"
                        mskCampo(intContCaption).Enabled = True
                    Case "CD_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "DS_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_TIPOLOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "CD_LOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NR_SEGMENTO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NM_LOGRADOURO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NR_ENDERECO"
                        mskCampo(intContCaption).Enabled = True
                    Case "DS_COMPLEMENTO"
                        mskCampo(intContCaption).Enabled = True
                    Case "NR_CEP"
                        mskCampo(intContCaption).Enabled = True
                End Select
            Next
        End If

        ' Runs after both branches, so SG_UF ends disabled even though it was just enabled.
        ' NM_PAIS is also disabled, and neither keeps a help button.
        For intContCaption = 1 To mskCampo.Count - 1
            Select Case mskCampo(intContCaption).Tag
                Case "SG_UF"
                    mskCampo(intContCaption).Enabled = False
                    mskCampo(intContCaption).HelpButton = False

                Case "NM_PAIS"
                    mskCampo(intContCaption).Enabled = False
                    mskCampo(intContCaption).HelpButton = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' The deficiency type and observation fields are enabled only when the DS_DEFICIENTE field
    ''' holds exactly "Sim"; any other content, including empty, disables them.
    ''' </summary>
    Private Sub zzzHabilitaTipoDeficiencia()
        Dim intContCaption As Integer


        If zzzConteudoCampoPorTag("DS_DEFICIENTE") = "Sim" Then
            For intContCaption = 1 To mskCampo.Count - 1
                Select Case mskCampo(intContCaption).Tag
                    Case "DS_TIPO_DEFICIENCIA"
                        mskCampo(intContCaption).Enabled = True
                    Case "dsObservacaoDeficiencia"
                        mskCampo(intContCaption).Enabled = True

                End Select
            Next
        Else
            For intContCaption = 1 To mskCampo.Count - 1
                Select Case mskCampo(intContCaption).Tag
                    Case "DS_TIPO_DEFICIENCIA"
                        mskCampo(intContCaption).Enabled = False
                    Case "dsObservacaoDeficiencia"
                        mskCampo(intContCaption).Enabled = False

                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' Has no body, so a call to it does nothing.
    ''' </summary>
    Private Sub zzzIncluirArquivo()

    End Sub

    ''' <summary>
    ''' Opens the modal-style edit panel for one group/subgroup. It copies the person data into the
    ''' edit container, disables the rest of the form, finds the caption, then builds and lays out
    ''' one label/field pair per matching grid row.
    ''' </summary>
    Private Sub zzzMontaEdicao(ByVal parGrupo As Short, ByVal parSubgrupo As Short)
        Dim intCont As Short

        ' The container is emptied before loading, so a repeated call does not add a second copy
        ' of the person data.
        If glfPessoaDadosEdicao.Count > 0 Then glfPessoaDadosEdicao.DeleteAll()

        glfPessoaDadosPessoa.MoveFirst()
        glfPessoaDadosEdicao.LoadFromContainer(glfPessoaDadosPessoa, "", False)

        ' Clears the validation state, so no validation left over from a previous edit carries
        ' into this one.
        glfValidando = False
        glfValidandoTag = ""
        sbbButtonBar.Enabled = False

        trgGrade.Enabled = False
        trgAnexos.Enabled = False
        fraObservacao.Visible = False

        fraLegenda.Enabled = False
        fraEdicao.Visible = True
        fraEdicao.Enabled = True

        fraEdicao.Caption = ""
        ' The caption first comes from the header row with the exact group and subgroup. If there
        ' is none, the next loop uses the group's own header (subgroup 0). If neither exists, the
        ' caption stays empty.
        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            If glfGrid.Dados.FieldByName("Grupo").AsInteger = parGrupo And glfGrid.Dados.FieldByName("SubGrupo").AsInteger = parSubgrupo And glfGrid.Dados.FieldByName("cdCampo").AsInteger = 0 Then
                fraEdicao.Caption = Trim(glfGrid.Dados.FieldByName("Campo").AsString)
                Exit Do
            End If
            glfGrid.Dados.MoveNext()
        Loop

        'Se não encontrou o cabeçalho verifica se o mesmo é apenas o grupo
        If fraEdicao.Caption = "" Then
            glfGrid.Dados.MoveFirst()
            Do While glfGrid.Dados.EOF = False
                If glfGrid.Dados.FieldByName("Grupo").AsInteger = parGrupo And glfGrid.Dados.FieldByName("SubGrupo").AsInteger = 0 And glfGrid.Dados.FieldByName("cdCampo").AsInteger = 0 Then
                    fraEdicao.Caption = Trim(glfGrid.Dados.FieldByName("Campo").AsString)
                    Exit Do
                End If
                glfGrid.Dados.MoveNext()
            Loop
        End If

        ' intCont counts the matching field rows and is also the index of the label and field
        ' controls loaded for each one.
        intCont = 0

        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            ' Only rows of the requested group and subgroup that carry a database column name
            ' become inputs.
            If glfGrid.Dados.FieldByName("Grupo").AsInteger = parGrupo And glfGrid.Dados.FieldByName("SubGrupo").AsInteger = parSubgrupo And glfGrid.Dados.FieldByName("nmCampo").AsString <> "" Then
                intCont = intCont + 1

                lblCaption.Load(intCont)
                mskCampo.Load(intCont)

                With lblCaption(intCont)
                    .Caption = glfGrid.Dados.FieldByName("Campo").AsString & ":"
                    .Left = 1
                    .Visible = True
                    .Enabled = True
                End With

                With mskCampo(intCont)
                    Select Case glfGrid.Dados.FieldByName("tpCampo").AsString

                        ' Numeric mask: without decimals the count is nrTamanho - 1 plus a
                        ' trailing "0". With decimals the integer part gets nrTamanho - nrDecimais
                        ' - 1, then "0." and nrDecimais zeros; for example, size 8 and 2 decimals
                        ' give 5 for the integer part. MaxLength then follows the mask length.
                        Case "N"
                            .DataType = SUMaskDataType.Numeric
                            If glfGrid.Dados.FieldByName("nrDecimais").AsInteger = 0 Then
                                .Mask = String6(glfGrid.Dados.FieldByName("nrTamanho").AsInteger - 1, "#") & "0"
                            Else
                                .Mask = String6(glfGrid.Dados.FieldByName("nrTamanho").AsInteger - glfGrid.Dados.FieldByName("nrDecimais").AsInteger - 1, "#") & "0." & String6(glfGrid.Dados.FieldByName("nrDecimais").AsInteger, "0")
                            End If
                            .MaxLength = Len6(.Mask)

                        ' Dates always use the 10-character DD/MM/YYYY mask, whatever nrTamanho
                        ' says.
                        Case "D"
                            .MaxLength = 10
                            .DataType = SUMaskDataType.Data
                            .Mask = "DD/MM/YYYY"

                        Case Else
                            .DataType = SUMaskDataType.None
                            .MaxLength = glfGrid.Dados.FieldByName("nrTamanho").AsInteger

                    End Select

                    ' The field sits just right of its label, and its Tag holds the column name
                    ' that the enabling routines match on.
                    .Left = 2 + lblCaption(intCont).Width
                    .Visible = True
                    .Enabled = True
                    .MultiLine = False
                    .HelpButton = False

                    .Tag = glfGrid.Dados.FieldByName("nmCampo").AsString

                    ' Width is 120 per character plus 400; for example, size 10 gives 1600. Sizes
                    ' above 70 are capped at 8800, and the field becomes multiline with doubled
                    ' height.
                    If glfGrid.Dados.FieldByName("nrTamanho").AsInteger > 70 Then
                        .Width = 70 * 120 + 400
                        .MultiLine = True
                        With mskCampo(intCont)
                            .Height = .Height * 2
                        End With
                    Else
                        .Width = glfGrid.Dados.FieldByName("nrTamanho").AsInteger * 120 + 400
                    End If

                    ' Any field with a foreign key other than "0" gets a help button, as do the
                    ' fixed list of coded fields below.
                    If glfGrid.Dados.Fields("cdChaveEstrangeira").AsString <> "0" Then
                        .HelpButton = True
                    End If

                    Select Case glfGrid.Dados.FieldByName("nmCampo").AsString
                        Case "TipoSanguineo"
                            .HelpButton = True
                        Case "FatorRh"
                            .HelpButton = True
                        Case "TpSexo"
                            .HelpButton = True
                        Case "cdRacaCor"
                            .HelpButton = True
                        Case "inCertidao"
                            .HelpButton = True
                    End Select

                End With


                ' Labels stack from 400, each placed below the previous one's bottom plus 100.
                ' Each field is raised 50 to line up with its label.
                If intCont = 1 Then
                    lblCaption(intCont).Top = 400
                Else
                    lblCaption(intCont).Top = lblCaption(intCont - 1).Top + lblCaption(intCont - 1).Height + 100
                End If


                mskCampo(intCont).Top = lblCaption(intCont).Top - 50
                Dim intFator As Short
                intFator = Len6(glfGrid.Dados.FieldByName("Campo").AsString)

                ' The field starts with the grid row's DadosPropostos value.
                mskCampo(intCont).Text = glfGrid.Dados.FieldByName("DadosPropostos").AsString
            End If

            glfGrid.Dados.MoveNext()
        Loop

        ' These rules run after the controls exist, because they look fields up by Tag among the
        ' loaded controls.
        If parGrupo = 2 Then
            zzzHabilitaEndereco()
        End If

        If parGrupo = 1 And parSubgrupo = 1 Then
            zzzHabilitaTipoDeficiencia()
        End If

        ' Both buttons go 50 below the last loaded field, side by side against the frame's right
        ' edge.
        With cmdEdicaoAltera
            .Top = mskCampo(intCont).Top + mskCampo(intCont).Height + 50
        End With

        With cmdEdicaocancela
            .Top = cmdEdicaoAltera.Top
        End With

        With cmdEdicaoAltera
            .Left = fraEdicao.Width - (.Width + cmdEdicaocancela.Width)
        End With

        With cmdEdicaocancela
            .Left = fraEdicao.Width - .Width
        End With


        ' The frame ends 100 below the buttons, and the picture box is 200 larger than the frame
        ' so it frames it. Bringing it to the front places it over the disabled grid.
        With fraEdicao
            .Height = cmdEdicaoAltera.Top + cmdEdicaoAltera.Height + 100
            .Top = 100
            .Left = 100
        End With

        With picEdicao
            .Height = fraEdicao.Height + 200
            .Width = fraEdicao.Width + 200
            .BringToFront()
            .Enabled = True
            .Visible = True
        End With

        ' Focus goes to the first generated field.
        supVoltaCampo(mskCampo(1))

    End Sub


End Class
