' Saves a report group's print settings from the form's checkboxes and fields into two tables,
' writing only the groups of settings whose checkbox is ticked. Font, standard output and
' encrypted output settings go into one UPDATE on ParametrosRelatorio, which runs against the
' database chosen by SISTEMA_ENTRADA. Footer, final comment and margin settings go to
' PPAConfiguracaoRelatorio in the PA database, keyed by the report code and the entry system code.
' Every statement is built in the shared glbSQL string and run through supCreateRecordset, so each
' one is executed before glbSQL is overwritten with the next, and a failed execution ends the
' method early.
Imports SULibrary
Imports SULibrary.modSULIB

Partial Public Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm


    ''' <summary>
    ''' locCdGrupoRelatorio selects the row in both tables; when parAtualizaCabecalho is True, the
    ''' data font name and size are also copied onto the title and both header fonts.
    ''' </summary>
    Private Sub AtualizaGrupoRelatorio(ByVal parAtualizaCabecalho As Boolean)
        ' The UPDATE is built only when at least one of its three groups is ticked, so the SET
        ' list is never empty; the execution below repeats this test for the same reason.
        If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "UPDATE ParametrosRelatorio SET "
            If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' Typed text passes through supDuplicaAspas before it is placed between double
                ' quotes, and Val turns non-numeric size text into 0.
                glbSQL = glbSQL & "nmFonteDados = """ & supDuplicaAspas(txtdsFonte.Text) & """"
                glbSQL = glbSQL & ", tmFonteDados = " & Val(MskTamFonDados.Text)
                If parAtualizaCabecalho = True Then
                    glbSQL = glbSQL & ", nmFonteTitulo = """ & supDuplicaAspas(txtdsFonte.Text) & """"
                    glbSQL = glbSQL & ", nmFonteCabecalho1 = """ & supDuplicaAspas(txtdsFonte.Text) & """"
                    glbSQL = glbSQL & ", nmFonteCabecalho2 = """ & supDuplicaAspas(txtdsFonte.Text) & """"
                    glbSQL = glbSQL & ", tmFonteTitulo = " & Val(MskTamFonDados.Text)
                    glbSQL = glbSQL & ", tmFonteCabecalho1 = " & Val(MskTamFonDados.Text)
                    glbSQL = glbSQL & ", tmFonteCabecalho2 = " & Val(MskTamFonDados.Text)
                End If
            End If
            If chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' Each clause starts with a comma only when an earlier clause was written: with
                ' only standard output ticked, the statement reads SET nrLinhasPagina = ... with
                ' no leading comma.
                If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then  ''Se Houver instrucao Fonte nao coloca o , (virgula)
                    glbSQL = glbSQL & ", nrLinhasPagina = " & Val(mskNrLinhasPagina.Text)
                Else
                    glbSQL = glbSQL & "nrLinhasPagina = " & Val(mskNrLinhasPagina.Text)
                End If
                ' The first option maps to 1 and any other selection maps to 2.
                glbSQL = glbSQL & ", inSaidaPadrao = " & If(optSaidaPadrao(0).Value, 1, 2)
            End If
            If chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' A comma is needed here when either of the two earlier groups was written.
                If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked And chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then ''Se Houver instrucao Fonte nao coloca o , (virgula) OU Se Houver instrucao Saida Padrao nao coloca o , (virgula)
                    ' The selected first option gives 0 and the other gives 1; CBool turns these
                    ' into False and True, and concatenation writes that Boolean text into the
                    ' statement.
                    glbSQL = glbSQL & "inSaidaCriptografada = " & CBool(If(optSaidaCriptografada(0).Value, 0, 1))
                Else
                    glbSQL = glbSQL & ", inSaidaCriptografada = " & CBool(If(optSaidaCriptografada(0).Value, 0, 1))
                End If
            End If
            glbSQL = glbSQL & " WHERE cdRelatorio = " & locCdGrupoRelatorio
        End If

        ' Chooses the target database by entry system; for any value other than these three, the
        ' UPDATE is built but not run, and the footer part still proceeds.
        If SISTEMA_ENTRADA = "CPcetil" Then
            If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' A failed execution exits here, so the PPAConfiguracaoRelatorio settings are not
                ' saved either.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpTable, glbPlataforma) Then Exit Sub
            End If
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.snpTable, glbPlataforma) Then Exit Sub
            End If
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            If chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.snpTable, glbPlataforma) Then Exit Sub
            End If
        End If

        ' The second part touches one PPA row per report and entry system, looked up first to
        ' decide between INSERT and UPDATE.
        If chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkComentarioFinal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkImpressaoMargens.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "Select * From PPAConfiguracaoRelatorio Where cdRelatorio = " & locCdGrupoRelatorio
            glbSQL = glbSQL & " AND idSistemaEntrada = " & fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)

            ' supCreateRecordset returns a Boolean; on success, Not gives False, which compares
            ' equal to 0, so this block runs only when the lookup succeeded and filled
            ' snpConfiguracaoRelatorio.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpConfiguracaoRelatorio)) = 0 Then
                If snpConfiguracaoRelatorio.EOF Then
                    ' No row exists yet, so a full row is inserted; all fifteen columns are
                    ' listed, so groups left unticked get default values.
                    glbSQL = "INSERT INTO PPAConfiguracaoRelatorio ("
                    glbSQL = glbSQL & "cdRelatorio, "
                    glbSQL = glbSQL & "cdItemInformadoParametro1, "
                    glbSQL = glbSQL & "cdItemInformadoParametro2, "
                    glbSQL = glbSQL & "cdItemInformadoParametro3, "
                    glbSQL = glbSQL & "cdItemInformadoParametro4, "
                    glbSQL = glbSQL & "cdItemInformadoParametro5, "
                    glbSQL = glbSQL & "cdItemInformadoParametro6, "
                    glbSQL = glbSQL & "idRodape, "
                    glbSQL = glbSQL & "nrLinhasSalto, "
                    glbSQL = glbSQL & "dsComentario1, "
                    glbSQL = glbSQL & "dsComentario2, "
                    glbSQL = glbSQL & "dsComentario3, "
                    glbSQL = glbSQL & "nrLinhasMargemSuperior, "
                    glbSQL = glbSQL & "nrEspacosMargemEsquerda, "
                    glbSQL = glbSQL & "idSistemaEntrada) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & locCdGrupoRelatorio
                    ' The first five item parameters get a single space, and the sixth gets 0 from
                    ' the line below.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    glbSQL = glbSQL & ", 0"

                    If chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        ' The first footer option stores 0 and the other stores 1; an unticked
                        ' footer group defaults to 1.
                        glbSQL = glbSQL & ", " & If(optRodape(0).Value, 0, 1)
                    Else
                        glbSQL = glbSQL & ", 1"
                    End If

                    If chkComentarioFinal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL = glbSQL & ", " & Val(msknrSaltoLinhas.Text)
                        ' Blank or whitespace-only comments are stored as a single space rather
                        ' than an empty string.
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario1.Text) = "", " ", txtdsComentario1.Text)) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario2.Text) = "", " ", txtdsComentario2.Text)) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario3.Text) = "", " ", txtdsComentario3.Text)) & """"
                    Else
                        ' An unticked comment group stores zero skipped lines and three blank
                        ' comments.
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    End If

                    If chkImpressaoMargens.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL = glbSQL & ", " & Val(msknrMargemSuperior.Text)
                        glbSQL = glbSQL & ", " & Val(msknrMargemEsquerda.Text)
                    Else
                        ' Unticked margins default to zero top lines and zero left spaces.
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                    End If

                    ' Val turns the entry system code returned by fugRetornaCodigoSistemaEntrada
                    ' into a number.
                    glbSQL = glbSQL & ", " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
                    glbSQL = glbSQL & ")"
                Else
                    ' The row already exists, so only the ticked groups are updated and the other
                    ' columns keep their stored values.
                    glbSQL = "UPDATE PPAConfiguracaoRelatorio SET "
                    If chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        ' When idRodape is present it is always the first clause, so it never
                        ' takes a comma.
                        glbSQL = glbSQL & " idRodape = " & If(optRodape(0).Value, 0, 1)
                    End If

                    If chkComentarioFinal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        If chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then ''Se Houver instrucao Rodape nao coloca o , (virgula)
                            glbSQL = glbSQL & ", nrLinhasSalto = " & Val(msknrSaltoLinhas.Text)
                        Else
                            glbSQL = glbSQL & " nrLinhasSalto = " & Val(msknrSaltoLinhas.Text)
                        End If
                        glbSQL = glbSQL & ", dsComentario1 = """ & supDuplicaAspas(If(Trim(txtdsComentario1.Text) = "", " ", txtdsComentario1.Text)) & """"
                        glbSQL = glbSQL & ", dsComentario2 = """ & supDuplicaAspas(If(Trim(txtdsComentario2.Text) = "", " ", txtdsComentario2.Text)) & """"
                        glbSQL = glbSQL & ", dsComentario3 = """ & supDuplicaAspas(If(Trim(txtdsComentario3.Text) = "", " ", txtdsComentario3.Text)) & """"
                    End If

                    If chkImpressaoMargens.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        ' Margins follow the footer and comment groups, so they take a comma if
                        ' either was written; with only margins ticked, the text reads SET
                        ' nrLinhasMargemSuperior = ... with no comma.
                        If chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkComentarioFinal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then ''Se Houver instrucao ComentarioFinal nao coloca o , (virgula)
                            glbSQL = glbSQL & ", nrLinhasMargemSuperior = " & Val(msknrMargemSuperior.Text)
                        Else
                            glbSQL = glbSQL & " nrLinhasMargemSuperior = " & Val(msknrMargemSuperior.Text)
                        End If
                        glbSQL = glbSQL & ", nrEspacosMargemEsquerda = " & Val(msknrMargemEsquerda.Text)
                    End If

                    glbSQL = glbSQL & " WHERE cdRelatorio = " & locCdGrupoRelatorio
                    glbSQL = glbSQL & " AND idSistemaEntrada = " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
                End If
                ' The lookup snapshot is closed before glbSQL is run as the write statement.
                snpConfiguracaoRelatorio.Close()

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpTable, glbPlataforma) Then Exit Sub
            End If
        End If
    End Sub
End Class
