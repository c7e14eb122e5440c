' Checks whether the user can reach every company other than the current one, showing progress
' when running on the desktop, and opens a shared filter database. VerificaOutrasEmpresas walks
' RolEmpresas, sets LoccdEmpresaOutra for each other company and calls VerificaAcessoEmpresa,
' stopping at the first non-empty lblMensagem caption. Abre_DataBaseFilter stores its connection
' in glbDataBaseFilter.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SULibrary.SUControlador

    Public WithEvents pnlProcesso As SUControls.SUSSPanel

    '''--------------------------------------------------------------------------------'''
    '''                      Métodos Privados                                          '''
    '''--------------------------------------------------------------------------------'''
    Private Sub VerificaOutrasEmpresas()
        Dim i As Short
        Dim Loc_RdoEmpresas As DAORecordset

        If supAmbienteDesktop() Then
            pnlProcesso.Visible = True
            pnlProgresso.Visible = True
            pnlProgresso.FloodPercent = 0
            pnlProcesso.Caption = "Aguarde...Verificando Instalação de Agrupadas."
            pnlProcesso.Refresh()
        End If
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' If the company list cannot be opened, the mouse pointer is restored and no company is
        ' checked.
        If supCreateRecordset("SELECT * FROM RolEmpresas", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, Loc_RdoEmpresas) <> SUCESSO Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Verifica o Acesso a todas as Empresas.
        i = 1
        Do While Not Loc_RdoEmpresas.EOF
            ' The share of rows visited so far, as a percentage; with 4 rows, the first pass gives
            ' 25 and the fourth gives 100.
            glbItemSelect = (i * 100) / Loc_RdoEmpresas.RecordCount
            If supAmbienteDesktop() Then
                pnlProgresso.FloodPercent = CShort(glbItemSelect)
            End If
            i = i + 1S
            If Loc_RdoEmpresas("cdEmpresa").Value <> glbCdEmpresa Then
                LoccdEmpresaOutra = CShort(Loc_RdoEmpresas("cdEmpresa").Value)
                VerificaAcessoEmpresa()
                ' A caption set by VerificaAcessoEmpresa ends the scan at that company.
                If lblMensagem.Caption <> "" Then Exit Do
            End If
            Loc_RdoEmpresas.MoveNext()
        Loop
        If supAmbienteDesktop() Then
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
        End If
        Loc_RdoEmpresas.Close()
        ' Points LoccdEmpresaOutra back at the current company once the scan ends.
        LoccdEmpresaOutra = glbCdEmpresa

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Public Sub Abre_DataBaseFilter()
        Try
            glbDataBaseFilter = VB6Methods.DBEngine6.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, True, glbDatabaseEmpresaODBC.Connect)
            ' A timeout of 0 lets queries run without a time limit.
            glbDataBaseFilter.QueryTimeout = 0
        Catch ex As Exception
            ' If the open fails, glbDataBaseFilter is not reassigned and the error goes to
            ' supTrataErro.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
End Class
