/*
 * Shows a read-only grid of the checks held in a Diagnostico object and answers clicks on its help
 * column with message boxes. On load, PreencherGrid adds one row per check through
 * preencherColuna, or a single COMUNICADOR row when the setup is not in the cloud. preencherColuna
 * and recuperarResources share testeAnteriorValido, so each row's icon and link depend on the row
 * before it. The click handler maps row indices back to checks, so it relies on the row order set
 * in PreencherGrid.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Diagnostico;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GARMETIX.eSocial.Extrator
{
	public class FrmDiagnosticoComunicador : Form
	{
		private Diagnostico diagnostico;

		/// <summary>
		/// Help text of the entities row, also compared against the help string to recognise that
		/// row.
		/// </summary>
		private string infoDiagnosticoEntidades = "Ver Todas";

		/// <summary>
		/// Result of the last added row; starts true so the first row is judged on its own.
		/// </summary>
		private bool testeAnteriorValido = true;

		private IContainer components;

		private DataGridView dataGridView1;

		private DataGridViewImageColumn clStatus;

		private DataGridViewTextBoxColumn clNome;

		private DataGridViewTextBoxColumn clValor;

		private DataGridViewLinkColumn clAjuda;

		public FrmDiagnosticoComunicador(Diagnostico diagnostico)
		{
			this.diagnostico = diagnostico;
			this.InitializeComponent();
		}

		private void FrmDiagnosticoComunicador_Load(object sender, EventArgs e)
		{
			this.PreencherGrid();
		}

		private void PreencherGrid()
		{
			if (!this.diagnosticoNuvem())
			{
				return;
			}
			bool flag1 = this.diagnostico.codigoIBGEInformadoGP != null && this.diagnostico.codigoIBGEInformadoGP != "";
			this.preencherColuna("CÓDIGO IBGE", this.diagnostico.codigoIBGEInformadoGP?.ToString(), flag1, "Ajuda");
			flag1 = this.diagnostico.URLAPIServicosInformados != null;
			this.preencherColuna("API URL", this.diagnostico.URLAPIServicosInformados, flag1, "Ajuda");
			flag1 = this.diagnostico.tenantEncontrado != null;
			this.preencherColuna("TENANT", this.diagnostico.tenantEncontrado, flag1, "Ajuda");
			// A null secret, or one containing "***", counts as failed.
			flag1 = (this.diagnostico.clientSecretEncontrado == null ? false : !this.diagnostico.clientSecretEncontrado.Contains("***"));
			this.preencherColuna("CLIENT_SECRET", this.diagnostico.clientSecretEncontrado, flag1, "Ajuda");
			flag1 = this.diagnostico.acessoAoComunicador;
			this.preencherColuna("COMUNICADOR", this.diagnostico.URLComunicadorInformada, flag1, "Ajuda");
			flag1 = (this.diagnostico.entidades == null ? false : this.diagnostico.entidades.Count > 0);
			string str = "ENTIDADADES";
			object[] objArray = new object[] { "Total Cadastradas: ", null, null };
			List<string> value = this.diagnostico.entidades;
			// With a null list string.Concat drops this null slot, giving "Total Cadastradas: ";
			// three entities give "Total Cadastradas: 3".
			objArray[1] = (value == null ? null : value.Count.ToString());
			this.preencherColuna(str, string.Concat(objArray), flag1, this.infoDiagnosticoEntidades);
		}

		private bool diagnosticoNuvem()
		{
			if (this.diagnostico.nuvem)
			{
				return true;
			}
			else
			{
				bool flag1 = this.diagnostico.acessoAoComunicador;
				this.preencherColuna("COMUNICADOR", "ACESSO", flag1, "Ajuda");
				return false;
			}
		}

		private void preencherColuna(string item, string valor, bool testeValido, string ajudaString = "Ajuda")
		{
			DataGridViewRow dataGridViewRow = new DataGridViewRow();
			dataGridViewRow.CreateCells(this.dataGridView1);
			// The icon is picked before testeAnteriorValido is updated below, so it reflects the
			// previous row.
			dataGridViewRow.Cells[0].Value = this.recuperarResources(ajudaString, testeValido);
			dataGridViewRow.Cells[1].Value = item;
			dataGridViewRow.Cells[2].Value = valor;
			// A failed row or the entities row gets a link only if the row above passed; if TENANT
			// fails it gets a link, CLIENT_SECRET gets none, and CLIENT_SECRET's own result then
			// governs COMUNICADOR.
			if ((!testeValido || ajudaString == this.infoDiagnosticoEntidades) && this.testeAnteriorValido)
			{
				dataGridViewRow.Cells[3].Value = ajudaString;
			}
			else
			{
				dataGridViewRow.Cells[3].Value = "";
			}
			this.dataGridView1.Rows.Add(dataGridViewRow);
			this.testeAnteriorValido = testeValido;
		}

		private Bitmap recuperarResources(string ajudaString, bool valido)
		{
			// A row after a failed one shows a gray strip instead of an icon.
			if (!this.testeAnteriorValido)
			{
				Bitmap bitmap = new Bitmap(10, 1);
				Graphics.FromImage(bitmap).Clear(Color.Gray);
				return bitmap;
			}
			// The entities row shows the error icon for an empty list and the play icon otherwise,
			// whatever its passed flag.
			if (ajudaString == this.infoDiagnosticoEntidades && this.diagnostico.entidades?.Count == 0)
			{
				return Resources.error16;
			}
			if (ajudaString == this.infoDiagnosticoEntidades || valido)
			{
				return Resources.play_button16;
			}
			else
			{
				return Resources.error16;
			}
		}

		private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
		{
			string mensagemAjuda;
			if (e.ColumnIndex != 3)
			{
				return;
			}
			// Outside the cloud only one row exists, so any help click shows the on-premise text.
			if (!this.diagnostico.nuvem)
			{
				MessageBox.Show(DiagnosticoAjuda.ComunicadorOnPrimise, "Dianostico", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			mensagemAjuda = null;
			// Rows 1 and 5 have no entry here and fall through to validarEntidades.
			if (e.RowIndex == 0)
			{
				mensagemAjuda = DiagnosticoAjuda.CodigoIBGE;
			}
			else if (e.RowIndex == 2)
			{
				mensagemAjuda = DiagnosticoAjuda.Tenant;
			}
			else if (e.RowIndex == 3)
			{
				mensagemAjuda = DiagnosticoAjuda.Client_Secret;
			}
			else if (e.RowIndex == 4)
			{
				mensagemAjuda = DiagnosticoAjuda.Comunicador;
			}
			if (mensagemAjuda != null)
			{
				MessageBox.Show(mensagemAjuda, "Dianostico", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			this.validarEntidades(e);
		}

		private void validarEntidades(DataGridViewCellEventArgs e)
		{
			// Row 5 with a list shows entities numbered from 1, such as "1 - A" and "2 - B", or
			// nothing if empty; a null list or another row gets the warning.
			if (this.diagnostico.entidades != null && e.ColumnIndex == 3 && e.RowIndex == 5)
			{
				string str = "";
				List<string> entidades = this.diagnostico.entidades;
				int num = 0;
				foreach (string entidade in entidades)
				{
					num++;
					str = string.Concat(str, num.ToString(), " - ", entidade, Environment.NewLine);
				}
				if (this.diagnostico.entidades.Count > 0)
				{
					MessageBox.Show(str, "Entidades Cadastradas", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					return;
				}
			}
			else
			{
				MessageBox.Show("Não foram encontradas entidades cadastradas. Não será possível o envio de eventos", "Entidades Cadastradas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
		}

		protected override void Dispose(bool disposing)
		{
			if ((!disposing ? false : this.components != null))
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.dataGridView1 = new DataGridView();
			this.clStatus = new DataGridViewImageColumn();
			this.clNome = new DataGridViewTextBoxColumn();
			this.clValor = new DataGridViewTextBoxColumn();
			this.clAjuda = new DataGridViewLinkColumn();
			((ISupportInitialize)this.dataGridView1).BeginInit();
			base.SuspendLayout();
			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			this.dataGridView1.AllowUserToResizeColumns = false;
			this.dataGridView1.BackgroundColor = SystemColors.Window;
			this.dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dataGridView1.Columns.AddRange(new DataGridViewColumn[] { this.clStatus, this.clNome, this.clValor, this.clAjuda });
			this.dataGridView1.Dock = DockStyle.Fill;
			this.dataGridView1.EnableHeadersVisualStyles = false;
			this.dataGridView1.Location = new Point(0, 0);
			this.dataGridView1.MultiSelect = false;
			this.dataGridView1.Name = "dataGridView1";
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RowHeadersVisible = false;
			this.dataGridView1.ScrollBars = ScrollBars.None;
			this.dataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect;
			this.dataGridView1.Size = new Size(544, 160);
			this.dataGridView1.TabIndex = 0;
			this.dataGridView1.CellContentClick += new DataGridViewCellEventHandler(this.dataGridView1_CellContentClick);
			this.clStatus.HeaderText = "Status";
			this.clStatus.Name = "clStatus";
			this.clStatus.ReadOnly = true;
			this.clNome.HeaderText = "Item";
			this.clNome.Name = "clNome";
			this.clNome.ReadOnly = true;
			this.clValor.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			this.clValor.HeaderText = "Valor";
			this.clValor.Name = "clValor";
			this.clValor.ReadOnly = true;
			this.clAjuda.HeaderText = "Ajuda";
			this.clAjuda.Name = "clAjuda";
			this.clAjuda.ReadOnly = true;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(544, 160);
			base.Controls.Add(this.dataGridView1);
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = "FrmDiagnosticoComunicador";
			base.ShowIcon = false;
			base.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Diagnóstico da Nuvem";
			base.TopMost = true;
			base.Load += new EventHandler(this.FrmDiagnosticoComunicador_Load);
			((ISupportInitialize)this.dataGridView1).EndInit();
			base.ResumeLayout(false);
		}
	}
}
