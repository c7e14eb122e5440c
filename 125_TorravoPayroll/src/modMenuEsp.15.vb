Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Module modMenuEsp

    ''' <summary>
    ''' Adds the menu tree of GPTCCE.EXE to MenusEspecificos. The rows are written only when
    ''' PERMISSAONEGADA or PERMISSAOGRAVACAOEXCLUSAO already holds at least one of the module's menu
    ''' keys. Writing stops at the first insert that fails.
    ''' </summary>
    Private Sub VerificaInclui_GPTCCE()

        Dim i As Short
        Dim vChaves As String
        Dim aSql() As String

        ' Lists the dsTag of every row inserted below, 34 keys for 34 rows. A menu added or
        ' renamed must change both lists, including the double space in 'Gestão  Pessoal TCE', or
        ' the permission check will not see it.
        vChaves = "'Gestão  Pessoal TCE', 'menuT_TCC', 'menuAG_TCC', 'menuFI_TCC', 'menuAF_TCC', 'menuTR_TCC', 'menuST_TCC', 'menuTE_TCC', 'menuDE_TCC', 'menuAM_TCC', 'menuNA_TCC', "
        vChaves = vChaves & "'MenuTAO_TCC', 'MenuTAT_TCC', 'MenuTAJ_TCCe', 'MenuTAV_TCCe', 'menuDG_TCC', 'menuTD_TCC', 'menuTT_TCC', 'menuED_TCC', 'menuDX_TCC', 'menuRA_TCC', 'menuRR_TCC', "
        vChaves = vChaves & "'menuAR_TCC', 'menuRE_TCC', 'menuTX_TCC', 'menuTA_TCC', 'menuNT_TCC', 'menuRN_TCC', 'menuVI_TCC', 'menuCI_TCC', 'menuTP_TCC', 'menuDD_TCC', 'menuMC_TCC', 'menuGer_TCC'"

        ' Slot 0 stays empty. Each entry grows the array by one and fills the new last slot, so
        ' the statements sit in 1 to 34 and the write loop starts at 1.
        ReDim aSql(0)

        'Adiciona registro para o menu principal
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' nrNivel is the depth: 0 for this root, 1 for top menus, 2 for groups, 3 for items.
        ' inMenu is 1 on these rows that have entries beneath them and 0 on the leaves.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 0, 1, " & _
                               "'Gestão  Pessoal TCE', ' ')"

        'Adiciona registro para o Tabelas
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' No inserted column names a parent. Only nrNivel and the order of the rows place an
        ' entry, so a new entry goes right after the last child of its parent.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 1, 1, 'menuT_TCC', 'Tabelas')"

        'Adiciona registro para o Agentes Públicos Municipais
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 1, 'menuAG_TCC', 'Agentes Públicos Municipais')"

        'Adiciona registro para o Forma de Ingresso
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuFI_TCC', 'Forma de Ingresso')"

        'Adiciona registro para o Tipo de Ato - Forma de Ingresso
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuAF_TCC', 'Tipo de Ato - Forma de Ingresso')"

        'Adiciona registro para o Tipo de Relação
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTR_TCC', 'Tipo de Relação')"

        'Adiciona registro para o Situação de Contrato - Tipo de Relação
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuST_TCC', 'Situação de Contrato - Tipo de Relação')"

        'Adiciona registro para o Tipo de Expediente
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTE_TCC', 'Tipo de Expediente')"

        'Adiciona registro para o Tipo de Documento - Tipo de Expediente
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuDE_TCC', 'Tipo de Documento - Tipo de Expediente')"

        'Adiciona registro para o Tipo de Amparo
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuAM_TCC', 'Tipo de Amparo')"

        'Adiciona registro para o Tipo de Natureza do Documento - Tipo de Amparo
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuNA_TCC', 'Tipo de Natureza do Documento - Tipo de Amparo')"

        ' Adiciona registro para o Tipo de Cargo
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'MenuTAO_TCC', 'Tipo de Cargo')"

        ' Adiciona registro para o Tipo de Cargo - Tipo de Cargo
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'MenuTAT_TCC', 'Tipo de Cargo - Tipo de Cargo')"

        ' Adiciona registro para o Tipo de Regime Jurídico.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'MenuTAJ_TCCe', 'Tipo de Regime Jurídico')"

        ' Adiciona registro para o Vínculo Empresa - Tipo de Regime Jurídico
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'MenuTAV_TCCe', 'Vínculo Empresa - Tipo de Regime Jurídico')"

        'Adiciona registro para o Desligamento dos Agentes Públicos Municipais
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 1, " & _
                               "'menuDG_TCC', 'Desligamento dos Agentes Públicos Municipais')"

        'Adiciona registro para o Tipo de Desligamento
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTD_TCC', 'Tipo de Desligamento')"

        'Adiciona registro para o Tipo de Desligamento - Tipo de Desligamento
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTT_TCC', 'Tipo de Desligamento - Tipo de Desligamento')"

        'Adiciona registro para o Tipo de Expediente - Exoneração
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' The caption repeats one used under another group; only dsTag tells the rows apart, so
        ' each dsTag must be unique within the module.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuED_TCC', 'Tipo de Expediente')"

        'Adiciona registro para o Tipo de Documento do Ato - Tipo de Expediente
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuDX_TCC', 'Tipo de Documento do Ato - Tipo de Expediente')"

        'Adiciona registro para o Reingresso dos Agentes Públicos Municipais
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 1, " & _
                              "'menuRA_TCC', 'Reingresso dos Agentes Públicos Municipais')"

        'Adiciona registro para o Tipo de Reingresso.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuRR_TCC', 'Tipo de Reingresso')"

        'Adiciona registro para o Tipo de Admissão - Tipo de Reingresso.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuAR_TCC', 'Tipo de Admissão - Tipo de Reingresso')"

        'Adiciona registro para o Tipo de Expediente - Retificação
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuRE_TCC', 'Tipo de Expediente')"

        'Adiciona registro para o Tipo de Documento do Ato - Tipo de Expediente
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTX_TCC', 'Tipo de Documento do Ato - Tipo de Expediente')"

        'Adiciona registro para o Tipo de Amparo - Exoneração
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTA_TCC', 'Tipo de Amparo')"

        'Adiciona registro para o Tipo de Natureza do Ato - Tipo de Amparo
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuNT_TCC', 'Tipo de Natureza do Ato - Tipo de Amparo')"

        'Adiciona registro para o Inclusão/Extinção de Itens Remuneratórios
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 1, 'menuRN_TCC', 'Inclusão/Extinção de Itens Remuneratórios')"

        'Adiciona registro para o Verbas
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuVI_TCC', 'Verbas')"

        'Adiciona registro para o Concessão de itens remuneratórios
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 1, 'menuCI_TCC', 'Concessão de Itens Remuneratórios')"

        'Adiciona registro para o menu menuTP_TCC
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuTP_TCC', 'Tipo de Expediente')"

        'Adiciona registro para o menu menuDD_TCC
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 3, 0, 'menuDD_TCC', 'Tipo de Documento do Ato - Tipo de Expediente')"

        'Adiciona registro para o Manutenção Cadastral
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' Manutenção Cadastral is a level 2 entry with inMenu 0, since no rows are placed beneath
        ' it.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 2, 0, 'menuMC_TCC', 'Manutenção Cadastral')"

        'Adiciona registro para o Geração
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' Geração is level 1 with no children, so it ends the tree after the last level 3 item of
        ' the group above.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCCE.EXE', 1, 0, 'menuGer_TCC', 'Geração')"

        'Verifica se os registros já foram inseridos
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & vChaves & ")"
        ' UNION ALL keeps duplicate keys. Only whether any row comes back is used, so the count
        ' does not matter.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & vChaves & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then

            'Verifica se os registros já foram inseridos
            If Not glbSnapShot.EOF Then

                'Grava os registros dos menus
                For i = 1 To UBound6(aSql, 1)

                    ' glbSQL is shared and is overwritten with each insert statement in turn.
                    glbSQL = aSql(i)

                    ' Captions are SQL literals inside single quotes, so an apostrophe in a new
                    ' caption must be doubled or this insert fails.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        ' Rows written before the failure stay in the table, and the rows after it
                        ' are not attempted.
                        GoTo Fim
                    End If

                Next i

            End If

            ReDim aSql(0)

        End If

Fim:

    End Sub


    ''' <summary>
    ''' Adds the menu tree of GPTCMS.EXE to MenusEspecificos under the same rule: the rows are
    ''' written only when a permission row already exists for one of the keys, and writing stops at
    ''' the first failed insert.
    ''' </summary>
    Private Sub VerificaInclui_GPTCMS()

        Dim i As Short
        Dim vChaves As String
        Dim aSql() As String

        ' Holds the dsTag of all 12 rows inserted below. A menu added here needs its insert as
        ' well, and the reverse.
        vChaves = "'Gestão de Pessoal MT', 'MenuT_CMT', 'MenuTM_CMT', 'mnu_TipoCargoTCE', 'mnu_TipoCargoSisTCE', 'mnu_tipoDoc', 'mnu_TpDocLegSisTCE', 'mnu_GrauInstrucaoTCE', "
        vChaves = vChaves & "'mnu_TpGrauInstSisTCE', 'mnu_TpEditalTCE', 'mnu_TpEditalSisTCE', 'mnuGer'"

        ' Slot 0 is left unused, and the 12 statements occupy 1 to 12 to match the loop bounds.
        ReDim aSql(0)

        ' Adiciona registro para o menu principal
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' The root row is level 0, with a single space as caption. Parametrização at level 1 and
        ' Tabelas at level 2 open the path down to the level 3 items.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 0, 1, 'Gestão de Pessoal MT', ' ')"
        ' Adiciona registro para o menu Parametrização.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 1, 1, 'MenuT_CMT', 'Parametrização')"
        ' Adiciona registro para o menu Tabelas.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 2, 1, 'MenuTM_CMT', 'Tabelas')"
        ' Adiciona registro para o menu Tipo de Cargo TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TipoCargoTCE', 'Tipo de Cargo TCE')"
        ' Adiciona registro para o menu Tipo de Cargo do Sistema - Tipo de Cargo TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TipoCargoSisTCE', 'Tipo de Cargo do Sistema - Tipo de Cargo TCE')"
        ' Adiciona registro para o menu Tipo do Documento Legal do TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_tipoDoc', 'Tipo do Documento Legal do TCE')"
        ' Adiciona registro para o menu Tipo do Documento Legal do Sistema - Tipo do Documento Legal do TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TpDocLegSisTCE', 'Tipo do Documento Legal do Sistema - Tipo do Documento Legal do TCE')"
        ' Adiciona registro para o menu Grau de Instrução do TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_GrauInstrucaoTCE', 'Grau de Instrução do TCE')"
        ' Adiciona registro para o menu Grau de Instrução do Sistema - Grau de Instrução do TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TpGrauInstSisTCE', 'Grau de Instrução do Sistema - Grau de Instrução do TCE')"
        ' Adiciona registro para o menu Tipo de Edital TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TpEditalTCE', 'Tipo de Edital TCE')"
        ' Adiciona registro para o menu Tipo de Edital do Sistema - Tipo de Edital do TCE.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 3, 0, 'mnu_TpEditalSisTCE', 'Tipo de Edital do Sistema - Tipo de Edital do TCE')"
        ' Adiciona registro para o menu Geração TCE-MS.
        ReDim Preserve aSql(UBound6(aSql, 1) + 1)
        ' mnuGer is a level 1 leaf that follows the level 3 items. Its place in the row order, not
        ' any parent column, puts it back at the top of the tree.
        aSql(UBound6(aSql, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMS.EXE', 1, 0, 'mnuGer', 'Geração TCE-MS')"

        'Verifica se os registros já foram inseridos
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & vChaves & ")"
        ' The keys are matched in both permission tables, and a match in either one allows the
        ' inserts.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & vChaves & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then

            'Verifica se os registros já foram inseridos
            If Not glbSnapShot.EOF Then

                'Grava os registros dos menus
                For i = 1 To UBound6(aSql, 1)

                    glbSQL = aSql(i)

                    ' An apostrophe in a caption must be doubled inside these quoted literals. A
                    ' failing statement ends the loop and leaves the earlier rows in place.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo Fim
                    End If

                Next i

            End If

            ReDim aSql(0)

        End If

Fim:

    End Sub

End Module
