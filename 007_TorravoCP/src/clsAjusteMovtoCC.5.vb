' Finds reversal movements (idEstorno = 1) on TCE current account 6 that fall in a different month
' from the movement they are paired with, and posts balancing entries for them.
' CarregaAjusteEstornoDeducaoReceita runs the selection query. When the query returns rows, it
' adds a record to the shared glfContainer holding option 7, a title, the name of the posting
' method and the result set in its Consulta field. AjustaEstornoDeducaoReceita reads Consulta from
' glfContainer's current record, so the load must run first and that record must still be current.
' Inside one transaction it posts three movements per unit/account pair and two MovimentoCC_TCE
' entries per query row. The posted movements carry fact 137, the same fact the query uses to skip
' combinations that already have an adjustment.
Option Explicit

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsAjusteMovtoCC


    ''' <summary>
    ''' Builds and runs the selection query, then publishes its result for the posting step. Nothing
    ''' is written to the database here. The only side effects are the mouse pointer and one new
    ''' record in glfContainer, which is added only when the query returns rows.
    ''' </summary>
    Public Sub CarregaAjusteEstornoDeducaoReceita()
        Dim objConsulta As SULibrary.clsContainer
        Dim stSQL       As String

        ' A fresh container each call. It holds the query result only until the Consulta field is
        ' filled from it.
        objConsulta = New SULibrary.clsContainer
        ' The lancamento and Estorno sets in the query are built the same way. Each joins
        ' MOVIMENTO to MovimentoCC_TCE on unit and sequence and keeps only cdContaCorrenteTCE = 6.
        ' Each adds the application code and revenue nature code from the PPA tables, whose
        ' database name starts with glbPrefixoPPA. Each row is then joined to the MOVIMENTO row
        ' its nrSequenciaSistema points to. Lancamento keeps rows with idEstorno = 0 and Estorno
        ' keeps rows with idEstorno = 1.
        stSQL = ""

        ' The hourglass stays on while the query runs. The default pointer is restored at the end
        ' of the method, after the result has been stored or skipped.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Each amount is multiplied by 1 when idTipoValor is 'D' and by -1 otherwise, so debits
        ' and credits can be summed. A reversal is paired with an original row of the same unit
        ' when the original's linked MOVIMENTO nrSequencia equals the reversal's linked
        ' nrSequenciaSistema. Only pairs with different months and a unit in glfInUG are kept, and
        ' glfInUG is pasted after IN as it stands. A pair is also dropped when its unit, account,
        ' source, application, nature and month already have a fact 137 movement on account 6. The
        ' kept rows are summed per reversal key plus both months.
        glbSQL = Trim(Replace(stSQL & _
           vbCrLf & "  select                                                                                                                          " & _
           vbCrLf & "         cdUnidadeGestora                                                                                                         " & _
           vbCrLf & "       , cdContaContabil                                                                                                          " & _
           vbCrLf & "       , cdContaCorrenteTCE                                                                                                       " & _
           vbCrLf & "       , cdFonteRecurso                                                                                                           " & _
           vbCrLf & "       , cdAplicacao                                                                                                              " & _
           vbCrLf & "       , CodigoAplicacao                                                                                                          " & _
           vbCrLf & "       , idNaturezaReceita                                                                                                        " & _
           vbCrLf & "       , cdNaturezaReceita                                                                                                        " & _
           vbCrLf & "       , case when VlMovimento < 0 then 'C' else 'D' end idTipoValor                                                              " & _
           vbCrLf & "       , LancdtMes                                                                                                                " & _
           vbCrLf & "       , dtMes                                                                                                                    " & _
           vbCrLf & "       , VlMovimento                                                                                                              " & _
           vbCrLf & "    from                                                                                                                          " & _
           vbCrLf & "         (                                                                                                                        " & _
           vbCrLf & "            select                                                                                                                " & _
           vbCrLf & "                   Estorno.cdUnidadeGestora                                                                                       " & _
           vbCrLf & "                 , Estorno.cdContaContabil                                                                                        " & _
           vbCrLf & "                 , Estorno.cdContaCorrenteTCE                                                                                     " & _
           vbCrLf & "                 , Estorno.cdFonteRecurso                                                                                         " & _
           vbCrLf & "                 , Estorno.cdAplicacao                                                                                            " & _
           vbCrLf & "                 , Estorno.CodigoAplicacao                                                                                        " & _
           vbCrLf & "                 , Estorno.idNaturezaReceita                                                                                      " & _
           vbCrLf & "                 , Estorno.cdNaturezaReceita                                                                                      " & _
           vbCrLf & "                 , Estorno.idTipoValor                                                                                            " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "                 , lancamento.dtMes              LancdtMes                                                                        " & _
           vbCrLf & "                 , Estorno.dtMes                                                                                                  " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "                 , Sum(Estorno.VlMovimentoTCE)      VlMovimento                                                                   " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "              from (                                                                                                              " & _
           vbCrLf & "                     select                                                                                                       " & _
           vbCrLf & "                            mcc6.cdUnidadeGestora                                                                                 " & _
           vbCrLf & "                          , mcc6.cdContaContabil                                                                                  " & _
           vbCrLf & "                          , mcc6.cdContaCorrenteTCE                                                                               " & _
           vbCrLf & "                          , mcc6.cdFonteRecurso                                                                                   " & _
           vbCrLf & "                          , mcc6.cdAplicacao                                                                                      " & _
           vbCrLf & "                          , mcc6.CodigoAplicacao                                                                                  " & _
           vbCrLf & "                          , mcc6.idNaturezaReceita                                                                                " & _
           vbCrLf & "                          , mcc6.cdNaturezaReceita                                                                                " & _
           vbCrLf & "                          , mcc6.idTipoValor                                                                                      " & _
           vbCrLf & "                          , mcc6.dtMes                                                                                            " & _
           vbCrLf & "                          , mcc6.VlMovimentoTCE                                                                                   " & _
           vbCrLf & "                          , mcc6.idBcteFinanceiro                                                                                 " & _
           vbCrLf & "                          , mcc6.idEstorno                                                                                        " & _
           vbCrLf & "                          , mcc6.idFatoContabil                                                                                   " & _
           vbCrLf & "                          , mp.nrSequencia                                                                                        " & _
           vbCrLf & "                          , mp.nrSequenciaSistema                                                                                 " & _
           vbCrLf & "                       from (                                                                                                     " & _
           vbCrLf & "                             select                                                                                               " & _
           vbCrLf & "                                    mtce.cdUnidadeGestora                                                                         " & _
           vbCrLf & "                                  , mtce.cdContaContabil                                                                          " & _
           vbCrLf & "                                  , mtce.cdContaCorrenteTCE                                                                       " & _
           vbCrLf & "                                  , mtce.cdFonteRecurso                                                                           " & _
           vbCrLf & "                                  , mtce.cdAplicacao                                                                              " & _
           vbCrLf & "                                  , ca.cdAplicacao CodigoAplicacao                                                                " & _
           vbCrLf & "                                  , mtce.idNaturezaReceita                                                                        " & _
           vbCrLf & "                                  , pnr.cdNaturezaReceita                                                                         " & _
           vbCrLf & "                                  , idTipoValor                                                                                   " & _
           vbCrLf & "                                  , mtce.dtMes                                                                                    " & _
           vbCrLf & "                                  , mtce.vlMovimento * case when mtce.idTipoValor = 'D' then 1 else -1 end VlMovimentoTCE         " & _
           vbCrLf & "                                  , mtce.idBcteFinanceiro                                                                         " & _
           vbCrLf & "                                  , m.idFatoContabil                                                                              " & _
           vbCrLf & "                                  , m.nrSequencia                                                                                 " & _
           vbCrLf & "                                  , m.nrSequenciaSistema                                                                          " & _
           vbCrLf & "                                  , m.idEstorno                                                                                   " & _
           vbCrLf & "                               from MOVIMENTO m                                                                                   " & _
           vbCrLf & "                               join MovimentoCC_TCE mtce                                                                          " & _
           vbCrLf & "                                 on m.cdUnidadeGestora = mtce.cdUnidadeGestora                                                    " & _
           vbCrLf & "                                and m.nrSequencia      = mtce.nrSequencia                                                         " & _
           vbCrLf & "                               join " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao ca                                                          " & _
           vbCrLf & "                                 on mtce.cdAplicacao = ca.idCodigoAplicacao                                                       " & _
           vbCrLf & "                               join " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita pnr                                                         " & _
           vbCrLf & "                                 on mtce.idNaturezaReceita  = pnr.idNaturezaReceita                                               " & _
           vbCrLf & "                              where 1=1                                                                                           " & _
           vbCrLf & "                                and mtce.cdContaCorrenteTCE  = 6                                                                  " & _
           vbCrLf & "                                and m.idEstorno = 0                                                                               " & _
           vbCrLf & "                            )mcc6                                                                                                 " & _
           vbCrLf & "                      join MOVIMENTO mp                                                                                           " & _
           vbCrLf & "                         on mcc6.cdUnidadeGestora   = mp.cdUnidadeGestora                                                         " & _
           vbCrLf & "                        and mcc6.nrSequenciaSistema = mp.nrSequencia                                                              " & _
           vbCrLf & "                   ) lancamento                                                                                                   " & _
           vbCrLf & "              join (                                                                                                              " & _
           vbCrLf & "                     select                                                                                                       " & _
           vbCrLf & "                            mcc6.cdUnidadeGestora                                                                                 " & _
           vbCrLf & "                          , mcc6.cdContaContabil                                                                                  " & _
           vbCrLf & "                          , mcc6.cdContaCorrenteTCE                                                                               " & _
           vbCrLf & "                          , mcc6.cdFonteRecurso                                                                                   " & _
           vbCrLf & "                          , mcc6.cdAplicacao                                                                                      " & _
           vbCrLf & "                          , mcc6.CodigoAplicacao                                                                                  " & _
           vbCrLf & "                          , mcc6.idNaturezaReceita                                                                                " & _
           vbCrLf & "                          , mcc6.cdNaturezaReceita                                                                                " & _
           vbCrLf & "                          , mcc6.idTipoValor                                                                                      " & _
           vbCrLf & "                          , mcc6.dtMes                                                                                            " & _
           vbCrLf & "                          , mcc6.VlMovimentoTCE                                                                                   " & _
           vbCrLf & "                          , mcc6.idBcteFinanceiro                                                                                 " & _
           vbCrLf & "                          , mcc6.idEstorno                                                                                        " & _
           vbCrLf & "                          , mcc6.idFatoContabil                                                                                   " & _
           vbCrLf & "                          , mp.nrSequencia                                                                                        " & _
           vbCrLf & "                          , mp.nrSequenciaSistema                                                                                 " & _
           vbCrLf & "                       from (                                                                                                     " & _
           vbCrLf & "                             select                                                                                               " & _
           vbCrLf & "                                    mtce.cdUnidadeGestora                                                                         " & _
           vbCrLf & "                                  , mtce.cdContaContabil                                                                          " & _
           vbCrLf & "                                  , mtce.cdContaCorrenteTCE                                                                       " & _
           vbCrLf & "                                  , mtce.cdFonteRecurso                                                                           " & _
           vbCrLf & "                                  , mtce.cdAplicacao                                                                              " & _
           vbCrLf & "                                  , ca.cdAplicacao CodigoAplicacao                                                                " & _
           vbCrLf & "                                  , mtce.idNaturezaReceita                                                                        " & _
           vbCrLf & "                                  , pnr.cdNaturezaReceita                                                                         " & _
           vbCrLf & "                                  , idTipoValor                                                                                   " & _
           vbCrLf & "                                  , mtce.dtMes                                                                                    " & _
           vbCrLf & "                                  , mtce.vlMovimento * case when mtce.idTipoValor = 'D' then 1 else -1 end VlMovimentoTCE         " & _
           vbCrLf & "                                  , mtce.idBcteFinanceiro                                                                         " & _
           vbCrLf & "                                  , m.idFatoContabil                                                                              " & _
           vbCrLf & "                                  , m.nrSequencia                                                                                 " & _
           vbCrLf & "                                  , m.nrSequenciaSistema                                                                          " & _
           vbCrLf & "                                  , m.idEstorno                                                                                   " & _
           vbCrLf & "                               from MOVIMENTO m                                                                                   " & _
           vbCrLf & "                               join MovimentoCC_TCE mtce                                                                          " & _
           vbCrLf & "                                 on m.cdUnidadeGestora = mtce.cdUnidadeGestora                                                    " & _
           vbCrLf & "                                and m.nrSequencia      = mtce.nrSequencia                                                         " & _
           vbCrLf & "                               join " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao ca                                                          " & _
           vbCrLf & "                                 on mtce.cdAplicacao = ca.idCodigoAplicacao                                                       " & _
           vbCrLf & "                               join " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita pnr                                                         " & _
           vbCrLf & "                                 on mtce.idNaturezaReceita  = pnr.idNaturezaReceita                                               " & _
           vbCrLf & "                              where 1=1                                                                                           " & _
           vbCrLf & "                                and mtce.cdContaCorrenteTCE  = 6                                                                  " & _
           vbCrLf & "                                and m.idEstorno = 1                                                                               " & _
           vbCrLf & "                            )mcc6                                                                                                 " & _
           vbCrLf & "                      join MOVIMENTO mp                                                                                           " & _
           vbCrLf & "                         on mcc6.cdUnidadeGestora   = mp.cdUnidadeGestora                                                         " & _
           vbCrLf & "                        and mcc6.nrSequenciaSistema = mp.nrSequencia                                                              " & _
           vbCrLf & "                   ) Estorno                                                                                                      " & _
           vbCrLf & "                on lancamento.cdUnidadeGestora = Estorno.cdUnidadeGestora                                                         " & _
           vbCrLf & "               and lancamento.nrsequencia      = Estorno.nrSequenciaSistema                                                       " & _
           vbCrLf & "      left   join                                                                                                                 " & _
           vbCrLf & "                  (                                                                                                               " & _
           vbCrLf & "                             select                                                                                               " & _
           vbCrLf & "                                    mtce.cdUnidadeGestora                                                                         " & _
           vbCrLf & "                                  , mtce.cdContaContabil                                                                          " & _
           vbCrLf & "                                  , mtce.cdContaCorrenteTCE                                                                       " & _
           vbCrLf & "                                  , mtce.cdFonteRecurso                                                                           " & _
           vbCrLf & "                                  , mtce.cdAplicacao                                                                              " & _
           vbCrLf & "                                  , mtce.idNaturezaReceita                                                                        " & _
           vbCrLf & "                                  , idTipoValor                                                                                   " & _
           vbCrLf & "                                  , mtce.dtMes                                                                                    " & _
           vbCrLf & "                                  , mtce.vlMovimento * case when mtce.idTipoValor = 'D' then 1 else -1 end VlMovimentoTCE         " & _
           vbCrLf & "                                  , mtce.idBcteFinanceiro                                                                         " & _
           vbCrLf & "                                  , m.idFatoContabil                                                                              " & _
           vbCrLf & "                                  , m.nrSequencia                                                                                 " & _
           vbCrLf & "                                  , m.nrSequenciaSistema                                                                          " & _
           vbCrLf & "                                  , m.idEstorno                                                                                   " & _
           vbCrLf & "                               from MOVIMENTO m                                                                                   " & _
           vbCrLf & "                        LEFT   join MovimentoCC_TCE mtce                                                                          " & _
           vbCrLf & "                                 on m.cdUnidadeGestora = mtce.cdUnidadeGestora                                                    " & _
           vbCrLf & "                                and m.nrSequencia      = mtce.nrSequencia                                                         " & _
           vbCrLf & "                              where 1=1                                                                                           " & _
           vbCrLf & "                                and mtce.cdContaCorrenteTCE  = 6                                                                  " & _
           vbCrLf & "                                and m.idFatoContabil = 137                                                                        " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "                  )as AjusteFeito                                                                                                 " & _
           vbCrLf & "                on estorno.cdUnidadeGestora   = AjusteFeito.cdUnidadeGestora                                                      " & _
           vbCrLf & "               and estorno.cdContaContabil    = AjusteFeito.cdContaContabil                                                       " & _
           vbCrLf & "               and estorno.cdFonteRecurso     = AjusteFeito.cdFonteRecurso                                                        " & _
           vbCrLf & "               and estorno.cdAplicacao        = AjusteFeito.cdAplicacao                                                           " & _
           vbCrLf & "               and estorno.idNaturezaReceita  = AjusteFeito.idNaturezaReceita                                                     " & _
           vbCrLf & "               and estorno.dtMes              = AjusteFeito.dtMes                                                                 " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "             where 1=1                                                                                                            " & _
           vbCrLf & "               and Estorno.cdUnidadeGestora in " & glfInUG & "                                                                    " & _
           vbCrLf & "               and lancamento.dtMes <> Estorno.dtMes                                                                              " & _
           vbCrLf & "               and AjusteFeito.cdUnidadeGestora is null                                                                           " & _
           vbCrLf & "          group by                                                                                                                " & _
           vbCrLf & "                   Estorno.cdUnidadeGestora                                                                                       " & _
           vbCrLf & "                 , Estorno.cdContaContabil                                                                                        " & _
           vbCrLf & "                 , Estorno.cdContaCorrenteTCE                                                                                     " & _
           vbCrLf & "                 , Estorno.cdFonteRecurso                                                                                         " & _
           vbCrLf & "                 , Estorno.cdAplicacao                                                                                            " & _
           vbCrLf & "                 , Estorno.CodigoAplicacao                                                                                        " & _
           vbCrLf & "                 , Estorno.idNaturezaReceita                                                                                      " & _
           vbCrLf & "                 , Estorno.cdNaturezaReceita                                                                                      " & _
           vbCrLf & "                 , Estorno.idTipoValor                                                                                            " & _
           vbCrLf & "                                                                                                                                  " & _
           vbCrLf & "                 , lancamento.dtMes                                                                                               " & _
           vbCrLf & "                 , Estorno.dtMes                                                                                                  " & _
           vbCrLf & "         )Atual                                                                                                                   " & _
           vbCrLf & "   where 1=1                                                                                                                      " & _
           vbCrLf & "     and VlMovimento <> 0                                                                                                         " & _
           vbCrLf & " order by                                                                                                                       " & _
           vbCrLf & "          cdUnidadeGestora                                                                                                      " & _
           vbCrLf & "        , cdContaContabil                                                                                                       " & _
           vbCrLf & vbNullString, "", 1, -1, vbBinaryCompare))

        ' The outer select drops groups whose sum is 0 and re-derives idTipoValor from the sum's
        ' sign, so -200 becomes 'C' and 50 becomes 'D'. It orders by unit and then account, and
        ' the posting loop depends on that order to detect group changes. LoadFromSQL runs glbSQL
        ' on the movement database connection.
        If (objConsulta.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)) Then
            ' EOF right after loading means the query returned no rows. In that case, and when the
            ' load fails, no entry is added and this adjustment is not offered.
            If Not objConsulta.EOF Then
                ' Appends a record to the shared glfContainer. The assignments that follow fill
                ' that new record.
                glfContainer.Insert()

                ' Option 7 and the title identify this adjustment among the entries in
                ' glfContainer.
                glfContainer.FieldByName("Opcao").AsInteger = 7
                glfContainer.FieldByName("Titulo").AsString = "Estorno da Dedução da Receita"
                ' Holds, as text, the name of this class's posting method that works on the rows
                ' stored below.
                glfContainer.FieldByName("Executar").AsString = "AjustaEstornoDeducaoReceita"

                ' Consulta gets its own new container object rather than objConsulta.
                ' AjustaEstornoDeducaoReceita later reads its rows from this field.
                glfContainer.FieldByName("Consulta").AsObject = New SULibrary.clsContainer

                glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(objConsulta)

            End If
        End If

        ' Releases only this local reference. The Consulta field keeps its own container object.
        objConsulta = Nothing

        ' Back to the default pointer, whether or not an entry was registered.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Posts the adjustment for the rows in glfContainer's Consulta field. For each unit/account
    ''' group it posts a deduction movement of type 816 and two movements linked to it, of types 464
    ''' and 465, each followed by a balance update. For every row it then inserts two
    ''' MovimentoCC_TCE entries with opposite types, one in the reversal's month and one in the
    ''' original's month. Everything runs in one transaction, which is committed only when every row
    ''' has been handled.
    ''' </summary>
    Public Sub AjustaEstornoDeducaoReceita()
        Dim objContainerConsulta    As SULibrary.clsContainer
        Dim objMovimento            As clsMovimento
        Dim objContMovimentoCC_TCE  As clsContainerDB
        ' Sequence numbers are read back after each movement is executed. The 464 and 465 numbers
        ' stay in use for every row of the same unit/account group.
        Dim nrSequenciaDed          As Integer
        Dim nrSequenciaEstorno      As Integer
        Dim nrSequenciaEstornoSuper As Integer
        ' The signed sum of vlMovimento over the current unit/account pair. Only its absolute
        ' value is posted.
        Dim vlTotal                 As Decimal
        Dim codUG                   As Integer
        Dim codContaContabil        As Integer

        objContainerConsulta = New SULibrary.clsContainer
        objMovimento = New clsMovimento
        ' The writer used for the per-row entries in the MovimentoCC_TCE table.
        objContMovimentoCC_TCE = New clsContainerDB

        ' From here on, any runtime error jumps to Err_Rotina, which rolls back and records the
        ' error message.
        On Error GoTo Err_Rotina

        With objContMovimentoCC_TCE

            ' Binds the writer to MovimentoCC_TCE in the financial database. nrSequenciaCC_TCE is
            ' the key and GeraId asks the container to generate it, and the code below never
            ' assigns it.
            .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuFinanceiro, SULibrary.TipoParametro.enuParametroCPId)
            .CamposChave = "nrSequenciaCC_TCE"
            .GeraId = True

        End With


        ' Takes the rows from the Consulta field of glfContainer's current record, which the load
        ' method filled. The container created just above is replaced by this one.
        objContainerConsulta = glfContainer.FieldByName("Consulta").AsObject


        objContainerConsulta.MoveFirst()
        ' -1 makes the first row always open a new group, as long as no real unit or account code
        ' is -1.
        codUG = -1
        codContaContabil = -1

        ' One transaction covers every movement, balance update and MovimentoCC_TCE entry, so a
        ' failure anywhere undoes the whole run.
        sugBeginTrans()

        While Not objContainerConsulta.EOF

            ' A change in unit or account starts a new group. This works only because the query
            ' sorts by those two columns. If a pair's rows were not consecutive, the group
            ' postings would be repeated for that pair.
            If codUG <> objContainerConsulta.FieldByName("cdUnidadeGestora").AsInteger Or _
               codContaContabil <> objContainerConsulta.FieldByName("cdContaContabil").AsInteger Then

                codUG = objContainerConsulta.FieldByName("cdUnidadeGestora").AsInteger
                codContaContabil = objContainerConsulta.FieldByName("cdContaContabil").AsInteger

                ' SumWhere adds the signed vlMovimento of every row with this unit and account in
                ' the whole container, not just the consecutive rows. For example, rows of -300
                ' and 120 give -180, and the three movements are then posted for 180.
                vlTotal = objContainerConsulta.SumWhere("vlMovimento", "cdUnidadeGestora=" & codUG & " AND " & _
                                                        "cdContaContabil=" & codContaContabil & " ")

                '--- Lança DEDUÇÂO DA RECEITA
                With objMovimento

                    .DescricaoLog = DESCRICAO_ROTINA
                    ' Starts a fresh movement record. The two later postings in the group reuse it
                    ' and change only some of its fields.
                    .InicializaContainer()
                    .Data("cdUnidadeGestora").AsInteger = objContainerConsulta.FieldByName("cdUnidadeGestora").AsInteger
                    ' 0 means the deduction points to no other movement. The two later postings
                    ' point back to it through this field.
                    .Data("nrSequenciaSistema").AsInteger = 0
                    ' Abs6 drops the sign of vlTotal, so the movement carries only the amount.
                    .Data("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(vlTotal)
                    .Data("dtMovimento").AsDate = glfDtMovimento
                    .Data("idBcteFinanceiro").AsString = "M"
                    .Data("cdUsuario").AsInteger = glbCdUsuario
                    ' Type, history and standard history 816, with fact 137. Data is not cleared
                    ' before the next two postings, so they also carry fact 137, which is the fact
                    ' the load query's AjusteFeito set looks for.
                    .Data("cdTipoMovimento").AsInteger = 816
                    .Data("cdHistoricoSistema").AsInteger = 816
                    .Data("cdHistoricoPadrao").AsInteger = 816
                    .Data("idFatoContabil").AsInteger = 137
                    ' The history complement is computed for this row's unit.
                    .Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(objContainerConsulta.FieldByName("cdUnidadeGestora").AsInteger)
                    .Data("idEstorno").AsInteger = 0

                    ' A failed Executar jumps straight to Fim_Rotina. That rolls back the
                    ' transaction without calling subAddErroAjuste.
                    If Not .Executar() Then GoTo Fim_Rotina

                    ' The deduction's number is read back after Executar. Both following postings
                    ' store it in nrSequenciaSistema.
                    nrSequenciaDed = objMovimento.Data("nrSequencia").AsInteger

                    '--- Estorno de Dedução 
                    .Data("nrSequenciaSistema").AsInteger = nrSequenciaDed
                    ' Cleared so that the number read back after Executar belongs to this posting.
                    ' Fields not set again here keep the deduction's values: unit, amount,
                    ' movement date, user, fact and history complement.
                    .Data("nrSequencia").AsInteger = 0
                    ' Account and counterpart are both set to the query row's account.
                    .Data("cdContaContabil").AsInteger = objContainerConsulta.FieldByName("cdContaContabil").AsInteger
                    .Data("cdContraPartida").AsInteger = objContainerConsulta.FieldByName("cdContaContabil").AsInteger
                    .Data("cdTipoMovimento").AsInteger = 464
                    .Data("cdHistoricoSistema").AsInteger = 464
                    .Data("cdHistoricoPadrao").AsInteger = 816
                    .Data("idEstorno").AsInteger = 0
                    ' Computed from the account assigned just above, so it must come after that
                    ' assignment.
                    .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
                    If Not .Executar() Then GoTo Fim_Rotina

                    ' The number used by MovimentoCC_TCE entries whose final idTipoValor is 'D'.
                    nrSequenciaEstorno = .Data("nrSequencia").AsInteger

                    ' Balance update for the 464 posting, passing True with the unit, the account
                    ' and the amount carried over from the deduction. The 465 posting makes the
                    ' same call with False.
                    If Not funAtualizaSaldoContaContabil(True, _
                       .Data("cdUnidadeGestora").AsInteger, _
                       .Data("cdContaContabil").AsInteger, _
                       .Data("vlMovimento").AsCurrency) Then GoTo Fim_Rotina

                    ' The third posting mirrors the second with type and history 465, and is again
                    ' linked to the deduction through nrSequenciaSistema.
                    .Data("nrSequenciaSistema").AsInteger = nrSequenciaDed
                    .Data("nrSequencia").AsInteger = 0
                    .Data("cdContaContabil").AsInteger = objContainerConsulta.FieldByName("cdContaContabil").AsInteger
                    .Data("cdContraPartida").AsInteger = objContainerConsulta.FieldByName("cdContaContabil").AsInteger
                    .Data("cdTipoMovimento").AsInteger = 465
                    .Data("cdHistoricoSistema").AsInteger = 465
                    .Data("cdHistoricoPadrao").AsInteger = 816
                    .Data("idEstorno").AsInteger = 0
                    .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
                    If Not .Executar() Then GoTo Fim_Rotina

                    ' The number used by MovimentoCC_TCE entries whose final idTipoValor is 'C'.
                    nrSequenciaEstornoSuper = .Data("nrSequencia").AsInteger

                    If Not funAtualizaSaldoContaContabil(False, _
                       .Data("cdUnidadeGestora").AsInteger, _
                       .Data("cdContaContabil").AsInteger, _
                       .Data("vlMovimento").AsCurrency) Then GoTo Fim_Rotina

                    ' Empties the movement data after the group's three postings. The next group
                    ' starts again from InicializaContainer.
                    .Data.Data.DeleteAll()

                End With

            End If

            ' Runs for every query row, including the row that opened the group. Because it runs
            ' after the group postings, it uses that group's sequence numbers.
            With objContMovimentoCC_TCE

                ' Clears the state and records left from the previous row, so only one record is
                ' loaded and inserted.
                .Clear()
                .Data.DeleteAll()


                ' The new record is filled from the current query row. The code below reads its
                ' idTipoValor and vlMovimento.
                .Data.Insert()
                .Data.LoadRecordFromContainer(objContainerConsulta)

                ' EOF here means no record was loaded, and the row then produces no entries.
                If Not .Data.EOF Then

                    .Servico = enumContainerDBServico.enuInsert

                    .Item("dtMovimento").AsDate = glfDtMovimento

                    ' The first entry takes the type opposite to the query row's. For example, a
                    ' row with -80 and 'C' becomes 'D', gets nrSequenciaEstorno, type 464 and
                    ' value 80, and keeps the reversal's dtMes.
                    .Item("idTipoValor").AsString = If(.Item("idTipoValor").AsString = "C", "D", "C")
                    ' Tested after the flip, so 'C' here means the query row was 'D'. That entry
                    ' is tied to the 465 posting.
                    .Item("nrSequencia").AsInteger = If(.Item("idTipoValor").AsString = "C", nrSequenciaEstornoSuper, nrSequenciaEstorno)

                    .Item("cdTipoMovimento").AsInteger = If(.Item("idTipoValor").AsString = "C", 465, 464)

                    .Item("idBcteFinanceiro").AsString = "M"
                    .Item("dtAtual").AsDate = fugRetornaDataCorrente()
                    .Item("dtAlteracao").AsDate = fugRetornaDataCorrente()
                    .Item("cdUsuario").AsInteger = glbcdUsuario

                    ' Removes the sign the query gave vlMovimento. The entry's direction is
                    ' carried by idTipoValor.
                    .Item("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(.Item("vlMovimento").AsCurrency)

                    ' A failed insert ends the run through Fim_Rotina and rolls everything back.
                    If Not .Executar() Then GoTo Fim_Rotina


                    ' A second entry is made from the same record, with Servico still set to
                    ' insert.
                    .Item("dtMovimento").AsDate = glfDtMovimento

                    ' Flipping again restores the query row's own type. In the example it is 'C'
                    ' again, with nrSequenciaEstornoSuper and type 465.
                    .Item("idTipoValor").AsString = If(.Item("idTipoValor").AsString = "C", "D", "C")
                    .Item("nrSequencia").AsInteger = If(.Item("idTipoValor").AsString = "C", nrSequenciaEstornoSuper, nrSequenciaEstorno)

                    .Item("cdTipoMovimento").AsInteger = If(.Item("idTipoValor").AsString = "C", 465, 464)

                    ' This entry goes into the month of the paired original movement, while the
                    ' first entry stayed in the reversal's month. The two entries are therefore
                    ' opposite entries in the two months the query found to differ.
                    .Item("dtMes").AsString = objContainerConsulta.FieldByName("LancdtMes").AsString

                    .Item("idBcteFinanceiro").AsString = "M"
                    .Item("dtAtual").AsDate = fugRetornaDataCorrente()
                    .Item("dtAlteracao").AsDate = fugRetornaDataCorrente()
                    .Item("cdUsuario").AsInteger = glbcdUsuario

                    ' The value is already positive from the first entry, so Abs6 leaves it as it
                    ' is.
                    .Item("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(.Item("vlMovimento").AsCurrency)

                    If Not .Executar() Then GoTo Fim_Rotina

                End If


                ' Clears the writer after the row's two entries.
                .Clear()

            End With

            ' Moves to the next row. The group check at the top of the loop decides whether new
            ' movements are posted for it.
            objContainerConsulta.MoveNext()
        End While

        ' Reached only when every row has been handled without a failed call or an error. It
        ' commits all postings together.
        sugCommitTrans()

        ' Skips Err_Rotina, so a successful run records no error.
        GoTo Fim_Rotina

' Entered on any runtime error after On Error was set. It rolls back when a transaction is open,
' records Err.Description, and then falls through to the cleanup.
Err_Rotina:
        If glbInTransacao Then
            sugRollback()
        End If

        subAddErroAjuste(Err.Description)

' Reached on success, on a failed Executar or balance update, and after an error. The rollback
' runs only when a transaction is still marked open, so a committed run is left alone as long as
' the commit cleared glbInTransacao.
Fim_Rotina:
        If glbInTransacao Then
            sugRollback()
        End If

        ' Releases the three local references on every exit path.
        objContainerConsulta = Nothing
        objMovimento = Nothing
        objContMovimentoCC_TCE = Nothing

    End Sub


End Class
