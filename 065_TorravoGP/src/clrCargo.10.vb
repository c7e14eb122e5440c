' Maintains a position screen's controller: it tops up the layout of report 30, checks whether a
' position code is referenced in two financial header tables, handles the lookup buttons of the
' code and salary-range fields, and vetoes tab changes that fail validation. The lookup handlers
' share state through globals: glbParametro carries the filter into ConsultaTabela, and
' glbItemSelect carries the chosen value back. Every event handler sends exceptions to
' supTrataErro along with the VB Err object.
Imports GP.Extensoes
Imports GP.Global
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB


Imports SUControls


Partial Public Class clrCargo
    Inherits SULibrary.SUControlador

    Dim locDescricaoLog As String = ""

    Dim LocNomeTabela2 As String = ""
    Dim LocDsCargo As String = ""

    Dim locChamada As String = ""

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents OptNumerica As SUControls.ISUOptionButton
    Public WithEvents chkCargoDesativado As SUControls.ISUCheckBox
    Public WithEvents cmdOk As SUControls.ISUCommandButton
    Public WithEvents OptAlfabetica As SUControls.ISUOptionButton
    Public WithEvents fraPromocao As SUControls.ISUFrame
    Public WithEvents lblvgOcupadas As SUControls.ISULabel
    Public WithEvents lblcbo As SUControls.ISULabel
    Public WithEvents picDados As SUControls.ISUPictureBox
    Public WithEvents picFuncoes As SUControls.ISUPictureBox

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Sets report 30 to 17 columns, then inserts columns 16 and 17 only when their rows are
    ''' absent, so repeated runs add no duplicates. A False return from supCreateRecordset is
    ''' treated as success here, because snpWork is read only in that branch.
    ''' </summary>
    Private Sub AlteraConfiguracoesRelatorio()

        ' The result of the update is not inspected, so the column checks below run whatever it
        ' returns.
        If supCreateRecordset("UPDATE ParametrosRelatorio 
                         SET nrColunas   = 17 
                       WHERE cdRelatorio = 30" _
                                 , 0 _
                                 , glbDatabase _
                                 , glbDataBaseODBC _
                                 , dbOpenDynaset _
                                 , glbPlataforma) Then
        End If

        If Not supCreateRecordset("SELECT * 
                    FROM ColunasRelatorio 
                   WHERE cdRelatorio = 30 
                     AND nrColuna    = 16" _
                                 , 0 _
                                 , glbDatabase _
                                 , glbDataBaseODBC _
                                 , dbOpenForwardOnly _
                                 , glbPlataforma, snpWork) Then
            ' A zero count means column 16 is missing; it is added with a blank title and width 1.
            If snpWork.RecordCount = 0 Then
                If supCreateRecordset("INSERT INTO ColunasRelatorio 
                                 (
                                    cdRelatorio
                                    ,nrColuna
                                    ,inColunaVisivel
                                    ,dsTituloColuna
                                    ,inAlinhamentoTitulo
                                    ,tmColuna
                                    ,inAlinhamentoDados
                                    ,inFormato
                                    ,inTraduzValores
                                 ) 
                          VALUES 
                                 ( 
                                    30
                                    ,16
                                    ,'S'
                                    ,''
                                    ,0
                                    ,1
                                    ,0
                                    ,''
                                    ,'N'
                                 )" _
                                 , 0 _
                                 , glbDatabase _
                                 , glbDataBaseODBC _
                                 , dbOpenDynaset _
                                 , glbPlataforma) Then
                End If
            End If
        End If

        If Not supCreateRecordset("SELECT * 
                    FROM ColunasRelatorio 
                   WHERE cdRelatorio = 30 
                     AND nrColuna    = 17" _
                                 , 0 _
                                 , glbDatabase _
                                 , glbDataBaseODBC _
                                 , dbOpenForwardOnly _
                                 , glbPlataforma, snpWork) Then
            ' When column 17 is missing, it is added with the title 'Carga Horária' and width 13.
            If snpWork.RecordCount = 0 Then
                If supCreateRecordset("INSERT INTO ColunasRelatorio 
                            (
                                cdRelatorio
                                ,nrColuna
                                ,inColunaVisivel
                                ,dsTituloColuna
                                ,inAlinhamentoTitulo
                                ,tmColuna
                                ,inAlinhamentoDados
                                ,inFormato
                                ,inTraduzValores
                            ) 
                         VALUES 
                            ( 
                                30
                                ,17
                                ,'S'
                                ,'Carga Horária'
                                ,0
                                ,13
                                ,0
                                ,''
                                ,'N'
                            )" _
                                , 0 _
                                , glbDatabase _
                                , glbDataBaseODBC _
                                , dbOpenDynaset _
                                , glbPlataforma) Then
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns True if the code appears in FICHAFINANCEIRAHEADER or in
    ''' FICHAFINANCEIRAHEADERSISTEMA, and False otherwise. Because the return type is Short, True is
    ''' stored as -1 and False as 0. Val turns the field into a number, so "12A" is searched as 12
    ''' and text with no leading digits is searched as 0.
    ''' </summary>
    Private Function ProcuraCargoFFH(ByVal mskCdCargo As Object) As Short
        Dim snpCargo As DAORecordset

        ProcuraCargoFFH = False

        If Not supCreateRecordset(
            String.Format("SELECT TOP 1 CdCargo 
                         FROM FICHAFINANCEIRAHEADER 
                        WHERE CdCargo = {0}",
                          Val(mskCdCargo)),
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            dbOpenForwardOnly,
            glbPlataforma, snpCargo) Then
            ' Any returned row means the code is in use; TOP 1 limits the query to a single row.
            If Not snpCargo.EOF Then
                ProcuraCargoFFH = True
            End If
            snpCargo.Close()


            ' The second table is queried only when the first query succeeds, and it is queried
            ' even if a row was already found. If the first query fails, the function returns
            ' False.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 CdCargo 
                     FROM FICHAFINANCEIRAHEADERSISTEMA 
                    WHERE CdCargo = {0}",
                          Val(mskCdCargo)),
         0,
         glbDataBaseEmpresa,
         glbDatabaseEmpresaODBC,
         dbOpenForwardOnly,
         glbPlataforma, snpCargo) Then
                If Not snpCargo.EOF Then
                    ProcuraCargoFFH = True
                End If
                snpCargo.Close()
            End If

        End If

    End Function

    Public Sub mskcdCargoPromocao_ButtonClick()
        Try

            ' Calls supVoltaCampo on the field, then hands the same field to the shared cargo
            ' lookup so the result lands in this control.
            supVoltaCampo(mskcdCargoPromocao)

            cmdConsultaCargo_Click(mskcdCargoPromocao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskCdCargo_ButtonClick()

        Try

            ' Follows the same sequence as the promotion-field button, but targets the main code
            ' field.
            supVoltaCampo(mskCdCargo)

            cmdConsultaCargo_Click(mskCdCargo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdSequenciaFaixa_ButtonClick()
        Try

            ' The hourglass cursor stays on while the lookup dialog is open and is reset once it
            ' closes.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Builds the lookup filter by joining a 4-digit structure code and a 5-digit group
            ' code. For example, structure "3" and group "12" give "0003" & "00012" = "000300012".
            glbParametro = VB6Methods.Format6(mskcdEstruturaSalarial.Text, "0000", 0, 0) & VB6Methods.Format6(mskcdGrupoFaixaSalarial.Text, "00000", 0, 0)

            ConsultaTabela("CargoSalarioFaixa", "")

            ' An empty glbItemSelect means nothing was chosen, so the field text is left
            ' unchanged.
            If glbItemSelect <> "" Then
                mskcdSequenciaFaixa.Text = glbItemSelect
                supVoltaCampo(mskcdSequenciaFaixa)
                ' After a selection, a TAB keystroke moves focus past the filled field.
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdSequenciaFaixa)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            ' When ValidaTab rejects the current tab, setting Cancel keeps the user on it; NextTab
            ' is never read.
            If Not ValidaTab(Me.Form, picTabs) Then
                Cancel = True
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

End Class
