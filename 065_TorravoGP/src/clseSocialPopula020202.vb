' Brings the eSocial field and item tables to a fixed content, together with a few related tables,
' and reports failure through a stored error string. Atualiza is the only public entry point. It
' opens a transaction and runs the one-time batch in AtualizaGPG when field 147000 is missing. It
' then runs three BLL-driven repopulation steps and the company-table update, and commits. Raw SQL
' goes through zzzExecutaSql or zzzExecutaSqlEmpresa, which turn a failed execution into a raised
' error. A raised error or a False from a helper reaches the handler in Atualiza, which rolls
' back. Callers read the Boolean result and then TemErro and ObtemErro on the same instance.
Imports SULibrary

''' <summary>
''' The only state is the error text, held per instance, so call TemErro or ObtemErro on the same
''' object that ran Atualiza.
''' </summary>
Friend Class clseSocialPopula020202

    ''' <summary>
    ''' Holds the last failure message and starts empty. Every assignment in this class sits on a
    ''' failure path, so non-empty text means some call on this instance failed.
    ''' </summary>
    Private glfErro As String = ""

    ''' <summary>
    ''' Tests for any text at all. After Atualiza returns False this is True, because the handler
    ''' always writes at least the error number and the word Atualiza into glfErro.
    ''' </summary>
    Public Function TemErro() As Boolean
        TemErro = glfErro <> ""
    End Function
    ''' <summary>
    ''' Returns the stored text unchanged. When it was set by Atualiza's handler, it is the error
    ''' number, the word Atualiza and the error description, joined by single spaces.
    ''' </summary>
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Rebuilds the table behind clseSocialTipoLogradouroBLL in two steps, delete everything and
    ''' then Popula. The delete comes first so that Popula starts from an empty table rather than
    ''' adding to the rows already there.
    ''' </summary>
    Private Function eSocialTipoLogradouroPopula() As Boolean
        Dim objeSocialTipoLogradouro As New clseSocialTipoLogradouroBLL
        ' The result is False from the start, so each early Exit Function reports failure. Only
        ' the last line of the method sets True.
        eSocialTipoLogradouroPopula = False

        ' The delete must succeed before Popula is tried. On failure the BLL's own message is
        ' copied into glfErro and the method returns False without populating.
        If Not objeSocialTipoLogradouro.DeleteTodosRegistros Then
            glfErro = objeSocialTipoLogradouro.ObtemErro
            eSocialTipoLogradouroPopula = False
            Exit Function
        End If

        ' Runs only after the delete succeeded. A failure here returns False with the BLL's
        ' message, and Atualiza then jumps to its handler.
        If Not objeSocialTipoLogradouro.Popula Then
            glfErro = objeSocialTipoLogradouro.ObtemErro
            eSocialTipoLogradouroPopula = False
            Exit Function
        End If

        ' Releases the BLL reference on the success path only. The early exits above leave the
        ' object to go out of scope when the method ends.
        objeSocialTipoLogradouro = Nothing

        eSocialTipoLogradouroPopula = True
    End Function

    ''' <summary>
    ''' Unlike the two sibling methods, this one calls Popula without DeleteTodosRegistros first, so
    ''' how existing rows are treated is left entirely to Popula.
    ''' </summary>
    Private Function eSocialRubricaIncidenciasPopula() As Boolean
        Dim objeSocialRubricaIncidencias As New clseSocialRubricaIncidenciasBLL
        ' False until the single Popula call has succeeded.
        eSocialRubricaIncidenciasPopula = False

        ' The only step here, so this check is the method's sole failure path. The BLL's message
        ' is copied before returning False.
        If Not objeSocialRubricaIncidencias.Popula Then
            glfErro = objeSocialRubricaIncidencias.ObtemErro
            eSocialRubricaIncidenciasPopula = False
            Exit Function
        End If

        objeSocialRubricaIncidencias = Nothing

        eSocialRubricaIncidenciasPopula = True
    End Function

    ''' <summary>
    ''' Same delete-then-populate sequence as eSocialTipoLogradouroPopula, applied through
    ''' clsNaturezaRubricaBLL. Atualiza calls this first of the three repopulation methods.
    ''' </summary>
    Private Function NaturezaRubricasPopula() As Boolean
        Dim objNaturezaRubrica As New clsNaturezaRubricaBLL
        NaturezaRubricasPopula = False

        ' If the delete fails, Popula is skipped and the message from clsNaturezaRubricaBLL is
        ' kept in glfErro.
        If Not objNaturezaRubrica.DeleteTodosRegistros Then
            glfErro = objNaturezaRubrica.ObtemErro
            NaturezaRubricasPopula = False
            Exit Function
        End If

        ' Populates the now empty table. On failure the BLL's message is stored and the method
        ' returns False.
        If Not objNaturezaRubrica.Popula Then
            glfErro = objNaturezaRubrica.ObtemErro
            NaturezaRubricasPopula = False
            Exit Function
        End If

        objNaturezaRubrica = Nothing

        NaturezaRubricasPopula = True
    End Function

    ''' <summary>
    ''' Returns True only when every step has run and the commit has been reached. The order is:
    ''' begin transaction, the one-time batch if its marker field is absent, three BLL
    ''' repopulations, the company update, commit. Errors raised here or in a called method land in
    ''' ErrorHandler, as do False results from the helpers; the handler rolls back and returns
    ''' False.
    ''' </summary>
    Public Function Atualiza() As Boolean
        ' Starts as True, and only the handler changes it. Reaching Exit Function after the commit
        ' therefore returns True.
        Atualiza = True

        ' Installed before the transaction opens. Errors raised in called methods that have no
        ' handler of their own, such as zzzThrowErr reached through AtualizaGPG, transfer to the
        ' label below.
        On Error GoTo ErrorHandler

        ' Opened before any write so that supRollBack in the handler can undo the steps below
        ' together.
        supBeginTrans()

        ' The field row with ID 147000 is inserted inside AtualizaGPG itself, so its presence
        ' marks a database where that batch was already committed. Later calls skip the batch,
        ' including its GRAUDEPENDENCIA remapping, which would move rows again if repeated. After
        ' a rollback the row is absent and the batch runs on the next call.
        If Not supExisteSQL("Select ID From eSocial_Campo Where id = 147000", 0, glbDataBaseODBC) Then
            AtualizaGPG()
        End If

        ' The three repopulations run on every call, whether or not AtualizaGPG ran. They report
        ' failure by returning False rather than by raising, hence the explicit GoTo into the
        ' handler.
        If Not NaturezaRubricasPopula() Then
            GoTo ErrorHandler
        End If

        ' Runs only after the NaturezaRubrica step succeeded. A False result skips everything that
        ' remains, including the company update and the commit.
        If Not eSocialTipoLogradouroPopula() Then
            GoTo ErrorHandler
        End If

        ' Last of the BLL steps. It only calls Popula, so it does not clear the table first.
        If Not eSocialRubricaIncidenciasPopula() Then
            GoTo ErrorHandler
        End If

        ' Runs on every call, after the main-database steps, against the company connection used
        ' by zzzExecutaSqlEmpresa.
        AtualizaEmpresa()


        ' Reached only when no error was raised and every helper returned True.
        supCommitTrans()

        ' Leaves before the handler label so that a successful run is not rolled back.
        Exit Function

' Reached both by raised errors and by the GoTo jumps above.
ErrorHandler:
        ' Undoes what the transaction holds, whichever step failed.
        supRollBack()
        ' Built from Err at this point. For example, an error raised by zzzThrowErr gives
        ' vbObjectError's number, then " Atualiza ", then the text glbMensagemErroODBC held when
        ' it was raised.
        glfErro = Err.Number & " " & "Atualiza" & " " & Err.Description
        Atualiza = False
    End Function

    ''' <summary>
    ''' Rewrites a fixed set of eSocial field definitions and their item lists. Most blocks follow
    ''' one pattern: delete the items whose ID_CAMPO is the field ID, delete the field row, insert
    ''' the field, then insert its items. Rerunning a block therefore replaces its rows rather than
    ''' adding duplicate IDs. Item IDs are the field ID plus a small index; field 132000, for
    ''' example, gets items 132001 and 132002. Every statement goes through zzzExecutaSql, so the
    ''' first failure raises out of this Sub and skips the statements after it.
    ''' </summary>
    Private Sub AtualizaGPG()

        ' Replaces only the single item 2002. Its field, 2000, is neither deleted nor inserted
        ' here, so the existing field row is left as it is.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID = 2002")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (2002,2000, '2', 'Aplicativo governamental','')")

        ' Replaces all items of field 5000 with exactly two, 5001 and 5002, and leaves the field
        ' row itself untouched. Any other item ID under 5000 disappears. AtualizaEmpresa later
        ' moves company rows holding 5003 to 5002, one of the two IDs inserted here.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 5000")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (5001,5000, '0', 'Não Aplicável','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (5002,5000, '1', 'Empresa enquadrada nos art. 7º a 9º da Lei 12.546/2011','')")

        ' Full pattern for field 132000. Items are deleted before their field, and the field is
        ' inserted before its items, so the parent row exists whenever its child rows are written.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 132000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 132000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (132000,'indEntEd','Informar se o estabelecimento realiza a contratação de aprendiz por intermédio de entidade educativa sem fins lucrativos','Validação: O preenchimento é exclusivo e obrigatório para Pessoa Jurídica. Valores Válidos: S,N.')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (132001,132000, 'N', 'Não é entidade educativa sem fins lucrativos','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (132002,132000, 'S', 'É entidade educativa sem fins lucrativos','')")

        ' Field 133000 with items 'N' and 'S'. CD_ITEM carries a one-letter flag here rather than
        ' a number.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 133000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 133000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (133000,'indEtt','Indicativo de Empresa de Trabalho Temporário','Indicativo de Empresa de Trabalho Temporário (Lei n° 6.019/1974), com registro no Ministério do Trabalho')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (133001,133000, 'N', 'Não é Empresa de Trabalho Temporário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (133002,133000, 'S', 'Empresa de Trabalho Temporário','')")

        ' Field 134000 lists 'S' before 'N'. Item order follows the item IDs, 134001 and 134002,
        ' not the code.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 134000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 134000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (134000,'ideEFR','Informar se o Órgão Público é o Ente Federativo Responsável - EFR ou se é uma unidade administrativa autônoma vinculada a um EFR','Essa informação é validada no cadastro do CNPJ na RFB')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (134001,134000, 'S', 'É EFR','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (134002,134000, 'N', 'Não é EFR','')")

        ' Field 15000 gets codes '1', '2', '3' and '9'. The IDs stay consecutive, 15001 to 15004,
        ' while the codes skip from 3 to 9.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 15000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 15000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (15000,'subteto','Preencher com o poder a que se refere o subeto:','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (15001,15000, '1', 'Executivo','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (15002,15000, '2', 'Judiciário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (15003,15000, '3', 'Legislativo','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (15004,15000, '9', 'Todos os poderes','')")

        ' Field 135000 with three numbered items, 135001 to 135003, whose codes run from '1' to
        ' '3'.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 135000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 135000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (135000,'tpCaepf','Tipo de CAEPF','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (135001,135000, '1', 'Contribuinte Individual','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (135002,135000, '2', 'Produtor Rural','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (135003,135000, '3', 'Segurado Especial','')")

        ' Field 136000 has six items whose codes start at '0'. Item 136001 carries code '0', so
        ' the index in the ID and the code differ by one.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 136000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 136000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (136000,'regPt','Opção de registro de ponto (jornada) adotada pelo estabelecimento','Indicar o sistema de controle de ponto preponderante')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136001,136000, '0', 'Não utiliza','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136002,136000, '1', 'Manual','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136003,136000, '2', 'Mecânico','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136004,136000, '3', 'Eletrônico (portaria MTE 1.510/2009)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136005,136000, '4', 'Não eletrônico alternativo (art. 1° da Portaria MTE 373/2011)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136006,136000, '5', 'Eletrônico alternativo ( art. 2° da Portaria MTE 373/2011)','')")

        ' Field 137000 with codes '0' to '2' in items 137001 to 137003.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 137000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 137000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (137000,'contApr','Indicativo de contratação de aprendiz','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (137001,137000, '0', 'Dispensado de acordo com a lei','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (137002,137000, '1', 'Dispensado, mesmo que parcialmente, em virtude de processo judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (137003,137000, '2', 'Obrigado','')")

        ' Field 138000 follows the same S/N layout as the other yes/no fields. The long legal text
        ' goes in DS_TEXTO on the field row, not on the items.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 138000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 138000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (138000,'contEntEd','Informar se o estabelecimento realiza a contratação de aprendiz por intermédio de entidade educativa sem fins lucrativos','que tenha por objetivo a assistência ao adolescente e à educação profissional (art. 430, inciso II, CLT) ou por entidade de prática desportiva filiada ao Sistema Nacional do Desporto ou a Sistema de Desporto de Estado, do Distrito Federal ou de Município (art. 430, inciso III, CLT)')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (138001,138000, 'S','Sim','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (138002,138000, 'N', 'Não','')")

        ' Field 139000 has codes '0', '1', '2' and '9' in consecutive items 139001 to 139004.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 139000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 139000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (139000,'contPCD','Indicativo de contratação de Pessoa com Deficiência (PCD)','Informações sobre a contratação de pessoa com deficiência (PCD). Essa informação deve ser prestada apenas no estabelecimento Matriz')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (139001,139000, '0','Dispensado de acordo com a lei','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (139002,139000, '1', 'Dispensado, mesmo que parcialmente, em virtude de processo judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (139003,139000, '2', 'Com exigibilidade suspensa, mesmo que parcialmente em virtude de Termo de Compromisso firmado com o Ministério do Trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (139004,139000, '9', 'Obrigado.','')")

        ' Plain UPDATE of the description of item 17001. If that item does not exist, nothing is
        ' created and no error is raised.
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM = 'Vencimento, provento ou pensão' Where ID = 17001")

        ' CD_ITEM values keep their leading zeros, such as '00' and '01', because they are quoted
        ' text. Several descriptions repeat under different codes: 'Mensal' appears under '11',
        ' '31' and '91'. The code, not the description, identifies an item.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 18000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 18000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (18000,'codIncCP','Código de incidência tributária da rubrica para a Previdência Social','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18001,18000, '00','Não é base de cálculo','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18002,18000, '01','Não é base de cálculo em função de acordos internacionais de previdência social','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18003,18000, '11','Mensal','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18004,18000, '12','13o Salário','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18005,18000, '21','Salário maternidade mensal pago pela empresa','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18006,18000, '22','Salário maternidade - 13o Salário, pago pela empresa','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18007,18000, '23','Auxilio doença mensal - Regime Próprio de Previdência Social','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18008,18000, '24','Auxilio doença 13o salário doença - Regime próprio de previdência social','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18009,18000, '25','Salário maternidade mensal pago pelo INSS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18010,18000, '26','Salário maternidade - 13° salário, pago pelo INSS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18011,18000, '31','Mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18012,18000, '32','13o Salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18013,18000, '34','SEST','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18014,18000, '35','SENAT','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18015,18000, '51','Salário-família','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18016,18000, '61','Complemento de salário-mínimo - Regime próprio de previdência social','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18017,18000, '91','Mensal','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18018,18000, '92','13o Salário','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18019,18000, '93','Salário maternidade','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18020,18000, '94','Salário maternidade 13o salário','')")

        ' Field 19000 receives 45 items, IDs 19001 to 19045, with two-digit text codes that skip
        ' many values. The IDs stay consecutive while the codes jump, for example from '15' to
        ' '31'.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 19000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 19000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (19000,'codIncIRRF','Código de incidência tributária da rubrica para o IRRF','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19001,19000, '00','Rendimento não tributável','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19002,19000, '01','Rendimento não tributável em função de acordos internacionais de bitributação','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19003,19000, '11','Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19004,19000, '12','13o Salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19005,19000, '13','Férias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19006,19000, '14','PLR','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19007,19000, '15','Rendimentos Recebidos Acumuladamente - RRA','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19008,19000, '31','Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19009,19000, '32','13o Salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19010,19000, '33','Férias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19011,19000, '34','PLR','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19012,19000, '35','RRA','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19013,19000, '41','Previdência Social Oficial - PSO - Remuner. mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19014,19000, '42','PSO - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19015,19000, '43','PSO - Férias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19016,19000, '44','PSO - RRA','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19017,19000, '46','Previdência Privada - salário mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19018,19000, '47','Previdência Privada - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19019,19000, '51','Pensão Alimentícia - Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19020,19000, '52','Pensão Alimentícia - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19021,19000, '53','Pensão Alimentícia - Férias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19022,19000, '54','Pensão Alimentícia - PLR','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19023,19000, '55','Pensão Alimentícia - RRA','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19024,19000, '61','Fundo de Aposentadoria Programada Individual - FAPI - Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19025,19000, '62','Fundo de Aposentadoria Programada Individual - FAPI - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19026,19000, '63','Fundação de Previdência Complementar do Servidor Público Federal - Funpresp - Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19027,19000, '64','Fundação de Previdência Complementar do Servidor Público Federal - Funpresp - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19028,19000, '70','Parcela Isenta 65 anos - Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19029,19000, '71','Parcela Isenta 65 anos - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19030,19000, '72','Diárias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19031,19000, '73','Ajuda de custo','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19032,19000, '74','Indenização e rescisão de contrato, inclusive a título de PDV e acidentes de trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19033,19000, '75','Abono pecuniário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19034,19000, '76','Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - Remuneração Mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19035,19000, '77','Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19036,19000, '78','Valores pagos a titular ou sócio de microempresa ou empresa de pequeno porte, exceto pró-labore e alugueis','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19037,19000, '79','Outras isenções (o nome da rubrica deve ser claro para identificação da natureza dos valores)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19038,19000, '81','Depósito judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19039,19000, '82','Compensação judicial do ano calendário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19040,19000, '83','Compensação judicial de anos anteriores','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19041,19000, '91','Remuneração mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19042,19000, '92','13o Salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19043,19000, '93','Férias','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19044,19000, '94','PLR','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19045,19000, '95','RRA','')")

        ' Field 20000 with five items, 20001 to 20005, whose codes are '00', '11', '12', '21' and
        ' '91'.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 20000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 20000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (20000,'codIncFGTS','Código de incidência da rubrica para o FGTS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (20001,20000, '00','Não é Base de Cálculo do FGTS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (20002,20000, '11','Base de Cálculo do FGTS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (20003,20000, '12','Base de Cálculo do FGTS 13° salário','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (20004,20000, '21','Base de Cálculo do FGTS Rescisório (aviso prévio)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (20005,20000, '91','Incidência suspensa em decorrência de decisão judicial','')")

        ' Field 29000 with codes '1' to '4' in items 29001 to 29004.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 29000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 29000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (29000,'contagemEsp','Preencher com o código correspondente a possibilidade de contagem de tempo especial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (29001,29000, '1','Não','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (29002,29000, '2','Professor (Infantil, Fundamental e Médio)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (29003,29000, '3','Professor de Ensino Superior, Magistrado, Membro de Ministério Público, Membro do Tribunal de Contas (com ingresso anterior a 16/12/1998 EC nr. 20/98)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (29004,29000, '4','Atividade de risco','')")

        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 140000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 140000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (140000,'sitCarr','Situação gerada pela Lei','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (140001,140000, '1','Criação','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (140002,140000, '1','Extinção','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (140003,140000, '1','Reestruturação','')")

        ' Field 141000 ends with code '99' on item 141007, after codes '1' to '6'. A code is not
        ' derivable from the item's position.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 141000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 141000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (141000,'indMatProc','Indicativo da matéria do processo ou alvará judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141001,141000, '1','Tributária ou relativa a FGTS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141002,141000, '2','Autorização de trabalho de menor','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141003,141000, '3','Dispensa, ainda que parcial, de contratação de pessoa com deficiência (PCD)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141004,141000, '4','Dispensa, ainda que parcial, de contratação de aprendiz','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141005,141000, '5','Segurança e saúde do trabalhador','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141006,141000, '6','Conversão de Licença Saúde em Acidente de Trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141007,141000, '99','Outros assuntos','')")

        ' Codes jump from '05' to '08' and from '14' to '90', while the item IDs stay consecutive
        ' from 36001 to 36014. Neither value can be computed from the other.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 36000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 36000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (36000,'indSusp','Indicativo de suspensão da exigibilidade','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36001,36000, '01','Liminar em Mandado de Segurança','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36002,36000, '02','Depósito Judicial do Montante Integral','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36003,36000, '03','Depósito Administrativo do Montante Integral','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36004,36000, '04','Antecipação de Tutela','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36005,36000, '05','Liminar em Medida Cautelar','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36006,36000, '08','Sentença em Mandado de Segurança Favorável ao Contribuinte','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36007,36000, '09','Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36008,36000, '10','Acórdão do TRF Favorável ao Contribuinte','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36009,36000, '11','Acórdão do STJ em Recurso Especial Favorável ao Contribuinte','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36010,36000, '12','Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36011,36000, '13','Sentença 1ª instância não transitada em julgado com efeito suspensivo','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36012,36000, '14','Contestação Administrativa FAP','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36013,36000, '90','Decisão Definitiva a favor do contribuinte;','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (36014,36000, '92','Sem suspensão da exigibilidade','')")

        ' In field 142000, CD_ITEM and DS_ITEM hold identical text for each of the nine items.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 142000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 142000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (142000,'categoriaCnh','Categoria da CNH','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142001,142000, 'A','A','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142002,142000, 'B','B','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142003,142000, 'C','C','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142004,142000, 'D','D','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142005,142000, 'E','E','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142006,142000, 'AB','AB','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142007,142000, 'AC','AC','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142008,142000, 'AD','AD','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (142009,142000, 'AE','AE','')")

        ' Fields 143000, 144000 and 145000 use the same two-item S/N layout, with 'S' at index 1
        ' and 'N' at index 2.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 143000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 143000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (143000,'infoCota','Informar se o trabalhador preenche cota de pessoas com deficiência habilitadas ou de beneficiários reabilitados','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (143001,143000, 'S','Sim','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (143002,143000, 'N','Não','')")

        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 144000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 144000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (144000,'depPlan','Informar se é dependente em plano privado de saúde','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (144001,144000, 'S','Sim','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (144002,144000, 'N','Não','')")

        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 145000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 145000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (145000,'incTrab','Informar se o dependente tem incapacidade física ou mental para o trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (145001,145000, 'S','Sim','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (145002,145000, 'N','Não','')")

        ' Renames field 83000 in place. Its items and its other columns are left unchanged.
        zzzExecutaSql("UPDATE eSocial_Campo Set NM_CAMPO = 'hipLeg' Where id = 83000")

        ' Field 146000 with codes '1' to '3' in items 146001 to 146003.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 146000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 146000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (146000,'tpInclContr','Informar o tipo de inclusão de contrato','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (146001,146000, '1','Locais sem filiais','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (146002,146000, '2','Estudo de mercado','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (146003,146000, '3','Contratação superior a 3 meses','')")

        ' Changes both the code and the description of item 85006 without touching its field or
        ' its sibling items.
        zzzExecutaSql("UPDATE eSocial_CampoItem SET CD_ITEM = '99', DS_ITEM = 'Outros' WHERE ID = 85006")

        ' This is the field Atualiza looks for before calling this Sub. Once a run that inserted
        ' it has been committed, later calls skip the whole batch.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 147000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 147000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (147000,'tpPlanRP','Tipo de plano de segregação da massa','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (147001,147000, '1','Plano previdenciário ou único','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (147002,147000, '2','Plano financeiro','')")

        ' Field 88000 is rebuilt after the marker block. It still runs only together with the rest
        ' of the batch, since Atualiza decides per call whether the whole Sub runs.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 88000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 88000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (88000,'tpJornada','Tipo da Jornada','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88001,88000, '1','Jornada Semanal (segunda a domingo) com apenas um horário padrão por dia da semana e folga fixa','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88002,88000, '2','Jornada 12 x 36 (12 horas de trabalho seguidas de 36 horas ininterruptas de descanso)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88003,88000, '9','Demais tipos de jornada (escala, turno de revezamento, permutas, horários rotativos, etc.)','')")

        ' Field 72000 gets ten items, 72001 to 72010, with codes '01' to '08', then '15' and '99'.
        ' The GRAUDEPENDENCIA updates below refer to these item IDs.
        zzzExecutaSql("DELETE from eSocial_CampoItem Where ID_CAMPO = 72000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 72000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (72000,'tpDep','Tabela 7 - Tipos de Dependente','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72001,72000, '01', 'Cônjuge','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72002,72000, '02','Companheiro(a) com o(a) qual tenha filho ou viva há mais de 5 (cinco) anos ou possua Declaração de União Estável','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72003,72000, '03','Filho(a) ou enteado(a)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72004,72000, '04','Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, do(a) qual detenha a guarda judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72005,72000, '05','Pais, avós e bisavós','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72006,72000, '06','Menor pobre do qual detenha a guarda judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72007,72000, '07','A pessoa absolutamente incapaz, da qual seja tutor ou curador','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72008,72000, '08','Filho(a) ou enteado(a) universitário(a) ou cursando escola técnica de 2º grau, até 24 (vinte e quatro) anos','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72009,72000, '15','Ex-cônjuge','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (72010,72000, '99','Agregado/Outros','')")

        ' These updates run one after another in the written order, and each one sees the values
        ' left by the statements before it. For example, rows holding 72009 become 72006 at the
        ' fifth statement, and no later statement matches 72006. Reordering or dropping a line
        ' changes the final mapping. Repeating the chain would move rows again, so it relies on
        ' the 147000 check in Atualiza to run once.
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72010 Where cdGrauDependencia_eSocial = 72005")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72005 Where cdGrauDependencia_eSocial = 72006")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72005 Where cdGrauDependencia_eSocial = 72007")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72005 Where cdGrauDependencia_eSocial = 72008")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72006 Where cdGrauDependencia_eSocial = 72009")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72007 Where cdGrauDependencia_eSocial = 72010")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72008 Where cdGrauDependencia_eSocial = 72011")
        zzzExecutaSql("Update GRAUDEPENDENCIA set cdGrauDependencia_eSocial = 72009 Where cdGrauDependencia_eSocial = 72012")
    End Sub

    ''' <summary>
    ''' Uses the company connection, not the main one. Rerunning is harmless: after one run no row
    ''' holds 5003, so a second call changes nothing.
    ''' </summary>
    Private Sub AtualizaEmpresa()
        ' 5002 is the ID of an item that AtualizaGPG inserts under field 5000.
        zzzExecutaSqlEmpresa("Update Empresa Set inDesoneraFolha = 5002 Where inDesoneraFolha = 5003")
    End Sub

    ''' <summary>
    ''' Runs one statement on the main connection and turns a False result into a raised error. This
    ''' lets the long list of calls in AtualizaGPG stop at the first failure without checking each
    ''' result.
    ''' </summary>
    Private Sub zzzExecutaSql(ByVal parSql As String)
        ' The flag value and the connection are passed through to supExecutaSQL unchanged, the
        ' same for every statement.
        If Not supExecutaSQL(parSql, 128, glbDataBaseODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Same as zzzExecutaSql but against glbDatabaseEmpresaODBC. It is used only by
    ''' AtualizaEmpresa.
    ''' </summary>
    Private Sub zzzExecutaSqlEmpresa(ByVal parSql As String)
        ' A failure here raises through AtualizaEmpresa into Atualiza's handler, so the commit is
        ' never reached.
        If Not supExecutaSQL(parSql, 128, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub


    ''' <summary>
    ''' Raises with number vbObjectError, an empty source, and the current text of
    ''' glbMensagemErroODBC as the description. It has no handler of its own, so the error travels
    ''' up through the calling Sub to Atualiza's ErrorHandler, where the description ends up in
    ''' glfErro.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC) 'Dispara o erro.
    End Sub
End Class
