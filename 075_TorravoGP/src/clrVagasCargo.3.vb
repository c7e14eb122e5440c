' Controller code for a screen that lists job vacancies by position, built around the shared
' selection data in dadosSelecaoFuncionario. Form_Load seeds that data from glbDtRef, reads the
' highest organogram level and the lotação quadro level, then loads the situation and
' position-type lists. cmdSeleciona_Click opens the selection form and copies its end month back
' into the reference field and LocDataReferencia. The work table named by locNomeTabela is built
' in one of two layouts by CriaTabelaTemp or CriaTabelaTempLotacao and dropped by
' DestroiTabelaTemp. Because both layouts use that one name, an existing table has to be dropped
' before either can create it again.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador





    Public WithEvents chkLinhaVaga As SUControls.ISUCheckBox


    Public WithEvents chkSemFuncionarios As SUControls.ISUCheckBox


    Public Sub sbbButtonBar_Limpa()

        Try

            modGPLIB.LimpaFormNovo(MyBase.Form)

            ' Puts the reference field back to the month and year of glbDtRef, dropping the day.
            mskdtReferencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            ' Clears the per-position-type counters so totals from a previous run do not carry
            ' over.
            locTipoCargo = 0

            locTipoCargoTotal = 0

            locSomaTipoCargoOrcadas = 0

            locSomaTipoCargoOcupadas = 0

            LocMantemFormAberto = False

            optImprimeGeral.Value = True

            chkLinhaVaga.Value = 1

            chkSemFuncionarios.Value = 1

            chkImprimeQuadroOrcadas.Value = 0

            ' Re-enables both options so a new run starts from the same choices as after
            ' Form_Load.
            chkImprimeQuadroOrcadas.Enabled = True

            chkQuebraTipoCargo.Enabled = True

            chkQuebraTipoCargo.Value = 0
            chkLinhaVaga.Value = 0

            dadosSelecaoFuncionario.inFuncao = 0

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Flags are "S"/"N" strings; unlike Form_Load, this turns on the function display before
    ''' opening the selection form.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            dadosSelecaoFuncionario.inFuncao = 0

            ' dtAte is read right after Show returns, so the reference field takes whatever end
            ' date the selection data holds at that point.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtReferencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0)

            ' The day is replaced by "01", so LocDataReferencia is always the first day of the
            ' chosen month, while the masked field shows only MM/YYYY.
            LocDataReferencia = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inOpcaoQuebraCargo = -1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the vacancy-level layout, with holder matricula, contract and vaga columns beside the
    ''' occupant's; returns False if the statement fails or raises.
    ''' </summary>
    Private Function CriaTabelaTemp() As Boolean
        Try
            Dim sSQL As String

            'Criar Tabela Temporária

            sSQL = "CREATE TABLE " & (locNomeTabela) & " ("
            sSQL = sSQL & "cdLotacao TEXT (50), "
            sSQL = sSQL & "nrNivelCargo INTEGER, "
            sSQL = sSQL & "IdCargo BIGINT, "
            sSQL = sSQL & "IdLotacao BIGINT, "
            sSQL = sSQL & "cdCargo INTEGER, "
            sSQL = sSQL & "dsCargo TEXT (50), "
            sSQL = sSQL & "cdTipoCargo INTEGER, "
            sSQL = sSQL & "dsTipoCargo TEXT (50), "
            sSQL = sSQL & "sqVaga INTEGER, "
            sSQL = sSQL & "nmFuncionario TEXT (50), "
            sSQL = sSQL & "cdMatricula DOUBLE, "
            sSQL = sSQL & "sqContrato INTEGER, "
            sSQL = sSQL & "cdMatriculaTitular DOUBLE, "
            sSQL = sSQL & "sqContratoTitular INTEGER, "
            sSQL = sSQL & "sqVagaTitular INTEGER, "
            sSQL = sSQL & "cdCargoFuncao INTEGER, "
            sSQL = sSQL & "cdSituacaoContrato INTEGER, "
            sSQL = sSQL & "dsSituacaoContrato TEXT (50), "
            sSQL = sSQL & "tpRegime TEXT (11),"
            sSQL = sSQL & "dtConcurso DATETIME, "
            sSQL = sSQL & "dtFuncaoInicio DATETIME,"
            sSQL = sSQL & "dtFuncaoFim DATETIME,"
            sSQL = sSQL & "cdTipoRegistro Integer, "
            sSQL = sSQL & "dtAdmissao DATETIME"
            sSQL = sSQL & ")"

            If Not supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, glbConstTipoRecordset_Padrao, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception, including a table that already exists under locNomeTabela, ends as
            ' False rather than reaching supTrataErro.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Declared As Short, so under Option Strict Off the returned True becomes -1 and False becomes
    ''' 0; callers must test for nonzero, not for 1.
    ''' </summary>
    Private Function CriaTabelaTempLotacao() As Short
        Try
            Dim sSQL As String

            'Criar Tabela Temporária
            sSQL = "CREATE TABLE " & (locNomeTabela) & " ("
            ' cdLotacaoClassifica sits before cdLotacao and cdCargoFuncao is text here, unlike the
            ' integer column in the other layout.
            sSQL = sSQL & "cdLotacaoClassifica TEXT (50), "
            sSQL = sSQL & "cdLotacao TEXT (50), "
            sSQL = sSQL & "cdCargo INTEGER, "
            sSQL = sSQL & "dsCargo TEXT (50), "
            sSQL = sSQL & "cdTipoCargo INTEGER, "
            sSQL = sSQL & "dsTipoCargo TEXT (50), "
            sSQL = sSQL & "nmFuncionario TEXT (50), "
            sSQL = sSQL & "cdMatricula DOUBLE, "
            sSQL = sSQL & "sqContrato INTEGER, "
            sSQL = sSQL & "cdCargoFuncao TEXT (6), "
            sSQL = sSQL & "dsCargoFuncao TEXT (30), "
            sSQL = sSQL & "cdAfastamento INTEGER, "
            sSQL = sSQL & "cdLocal INTEGER, "
            sSQL = sSQL & "cdVinculo INTEGER,"
            sSQL = sSQL & "sqVaga INTEGER,"
            sSQL = sSQL & "dtAdmissao DATETIME"
            sSQL = sSQL & ")"

            If Not supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, glbConstTipoRecordset_Padrao, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub DestroiTabelaTemp()

        ' The result is ignored, so dropping a table that does not exist passes silently.
        If Not supCreateRecordset("Drop Table " & locNomeTabela, 128, glbDatabaseWork, glbDataBaseWorkODBC, glbConstTipoRecordset_Padrao, glbPlataforma) Then
        End If

    End Sub

    Public Sub Form_Load()

        Try
            Dim sSQL As String

            ' Starts the position selection as a one-element array (index 0 only).
            dadosSelecaoFuncionario.SelecaoCargo = New String(0) {}
            dadosSelecaoFuncionario.inFuncao = 0

            ajustaPropriedadesPadrao(Me.Form)

            chkImprimeQuadroOrcadas.Enabled = False

            chkQuebraTipoCargo.Enabled = False

            chkQuebraTipoCargo.Value = 0

            chkImprimeQuadroOrcadas.Enabled = True

            chkQuebraTipoCargo.Enabled = True

            dadosSelecaoFuncionario.dtDe = CStr(glbDtRef)
            ' dtAte becomes the last day of the month of dtDe, so the default range covers the
            ' whole reference month.
            dadosSelecaoFuncionario.dtAte = RetornaUltimoDiaMes(CDate(VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)))

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            dadosSelecaoFuncionario.inFuncao = 0

            dadosSelecaoFuncionario.inOpcaoQuebraCargo = -1

            LocDataReferencia = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            mskdtReferencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "MM/YYYY", 0, 0)

            dadosSelecaoFuncionario.inOpcaoQuebraCargo = -1

            ' Reads the deepest level defined for the main organogram.
            sSQL = "Select max(cdNivel) as nivel from Nivel" & " where CdOrganograma =" & CStr(glbcdOrganogramaPrincipal)
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbConstTipoRecordset_SomenteLeitura, glbPlataforma) Then
                Exit Sub
            End If

            ' With no Nivel rows LocNivelLotacao keeps its previous value.
            If Not glbSnapShot.EOF Then
                LocNivelLotacao = CShort(glbSnapShot("Nivel").Value)
            End If

            ' glbSnapShot is a shared recordset, so it is closed before the next query reuses it.
            glbSnapShot.Close()

            ' Keeps the organogram mask in glbParametro for later formatting of lotação codes.
            glbParametro = BuscaDescricao("Organograma", CStr(glbcdOrganogramaPrincipal), "cdOrganograma", "dsMascara", "")

            sSQL = "Select * from InstalacaoGeral"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbConstTipoRecordset_SomenteLeitura, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' Assigned without conversion; if InstalacaoGeral is empty the field keeps its
                ' earlier value.
                LocTamanhoNivelQuadro = glbSnapShot("nrNivelQuadroLotacao").Value
            End If

            glbSnapShot.Close()

            'Rotina de Carregar Situacao Funcionário e tipo de contratação do banco de dados
            CarregaSituacaoContrato()
            ' Both lists load only if every earlier query succeeded, because a failed query exits
            ' the Sub first.
            CarregaTipoCargo()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Resets the break option that Form_Load and cmdSeleciona_Click set to -1, so the
            ' shared selection data does not keep this screen's setting.
            dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
