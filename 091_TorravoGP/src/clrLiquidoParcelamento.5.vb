' Lets the user pick start and end payment dates by configuring and opening a shared lookup
' dialog. Both handlers set the same glb* globals (connection, title, table, column, SQL) before
' calling supConsultaTabela, then read the chosen value from glbItemSelect. The query lists
' distinct payment dates for the reference month and calculation type, and adds a
' qualification-sequence filter unless locTipoCalculo is 3.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoParcelamento
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills the end-date field; its tpCalculo filter uses locTipoCalculoImprime, while the
    ''' qualification filter still tests locTipoCalculo.
    ''' </summary>
    Public Sub cmdLiquidoAte_Click()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' Prefixing "01/" turns the month/year reference into the first day of that month,
            ' written month-first inside # delimiters as a date literal.
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTipoCalculoImprime

            If locTipoCalculo <> 3 Then
                ' CLng raises on empty or non-numeric combo text, which goes to the Catch.
                glbSQL = glbSQL & " and sqHabilitacao = " & CLng(cboSqHabilitacao.Text)
            End If

            glbSQL = glbSQL & " order by dtPagamento"

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means no choice was returned, so the field keeps its value
            ' but still gets focus back.
            If glbItemSelect <> "" Then
                mskDataFim.Text = glbItemSelect
                Call supVoltaCampo(mskDataFim)
            Else
                Call supVoltaCampo(mskDataFim)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as the end-date handler, but filtered by locTipoCalculo and filling the
    ''' start-date field.
    ''' </summary>
    Public Sub cmdLiquidoDe_Click()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTipoCalculo

            If locTipoCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & CLng(cboSqHabilitacao.Text)
            End If

            glbSQL = glbSQL & " order by dtPagamento"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDataInicio.Text = glbItemSelect
                Call supVoltaCampo(mskDataInicio)
            Else
                Call supVoltaCampo(mskDataInicio)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
