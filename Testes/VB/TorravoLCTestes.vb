Imports System.Windows.Forms
Imports SULibrary
Imports Torravo.LC
Imports Xunit

Namespace Testes.TorravoLC

    ''' <summary>The start of the LC as Main joins it behind the licence check: the database of
    ''' LCCETIL.INI (DSN LC, the SQL Server stand-in) opened by funAbreBancoDados, the system
    ''' initialised, then the main window of a module; and a rule the process screens rest on.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class InicioTestes
        Implements IDisposable

        Private ReadOnly _pasta As String = IO.Directory.GetCurrentDirectory()
        Private ReadOnly _ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(mdiLC).Assembly.Location), "LCCETIL.INI")

        ''' <summary>LCCETIL.INI in the program's folder, opened as Main opens it.</summary>
        Public Sub New()
            IO.File.WriteAllText(_ini, "[ODBC32]" & vbCrLf & "DSN=LC" & vbCrLf & "Database=LCTESTES" & vbCrLf & "UID=sa")
            funAbreBancoDados()
            Assert.NotNull(glbDataBaseODBC)
            Assert.Equal(7200, glbDataBaseODBC.QueryTimeout)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            IO.File.Delete(_ini)
            IO.Directory.SetCurrentDirectory(_pasta)
            glbDataBaseODBC.Close()
            glbDataBaseODBC = Nothing : glbDatabase = Nothing
        End Sub

        <Fact>
        Public Sub SistemaInicializadoEJanelaDosProcessosComSeusMenus()
            Global.AS.Comum.clsInicializacaoSistema.Inicializa()
            Assert.True(supExecutaSQL("DROP TABLE IF EXISTS Parametros; CREATE TABLE Parametros (NrSerie VARCHAR(20))"))
            Using janela As New mdiLC("@mdiProcess")
                janela.Show()
                Application.DoEvents()
                Dim menus = janela.MainMenuStrip.Items.Cast(Of ToolStripMenuItem)().ToList()
                Assert.Equal("LC - Processos", janela.Text)
                Assert.Equal(24, menus.Count)                    ' the modalities, up to the next module
                Assert.Equal("Dispensa por Limite (Lei 8.666)", menus(0).Text)
                Assert.Equal(4, menus(0).DropDownItems.Count)
                Assert.Equal("Pregão - Registro de Preços (Lei 14.133)", menus(23).Text)
                janela.Close()
            End Using
        End Sub

        ''' <summary>Bids per item (I) when inLancePorLote is 0, per lot (L) otherwise, ""
        ''' for no such process.</summary>
        <Fact>
        Public Sub TipoDeLanceDoProcesso()
            Assert.True(supExecutaSQL("DROP TABLE IF EXISTS ProcessoLicitatorio; CREATE TABLE ProcessoLicitatorio (dtAnoProcesso SMALLINT, cdTipoProcesso SMALLINT, nrProcesso INT, cdTipoModalidade SMALLINT, inLancePorLote SMALLINT)"))
            Assert.True(supExecutaSQL("INSERT INTO ProcessoLicitatorio VALUES (2024, 1, 11, 5, 0), (2024, 1, 12, 5, 1)"))
            Assert.Equal("I", funProcuraTipoLance("2024", "1", "11", "5"))
            Assert.Equal("L", funProcuraTipoLance("2024", "1", "12", "5"))
            Assert.Equal("", funProcuraTipoLance("2024", "1", "12", "6"))
        End Sub
    End Class
End Namespace
