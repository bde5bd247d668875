/*
 * Shows a dialog for a memorial whose vertices live in parallel string arrays, with their count in
 * XNPT. SUB_MEMORIAL_LE_VAR loads settings and vertices from the current user's registry key
 * MEMREG. LBPONTOS_ATUALIZA then rebuilds the list, deriving each azimuth from consecutive
 * coordinates through FAZMT and FCDEGGMS, and SUB_PERIMETRO sums the sides. Choosing a row stores
 * its index in ILBP and shows its point in TXTPONTO.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;

namespace MEMORIALGERAL
{
	public partial class FormMEMORIALGERAL : Form
	{
		public ComboBox ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox6;
		public ComboBox ComboBox7, ComboBox8, ComboBox9, ComboBox10, ComboBox11, ComboBox12;
		public TextBox TXTPONTO, TXTSITUACAO;
		public ListBox LBPONTOS;

		// POSIÇÕES DOS CONTROLES GUARDADAS POR RESIZEFORM; A ÚLTIMA É A DO FORMULÁRIO
		private struct ControlPlaces
		{
			public Control Contrl;
			public int Left, Top, Width, Height;
		}
		private ControlPlaces[] CtrlPos;

		// LISTAS DE CÓDIGOS, DO TAMANHO QUE O LOAD PREENCHE
		private string[] XLPONTO = new string[5];
		private string[] XLSITUA = new string[6];
		private string[] XLSITUAX = new string[6];
		private string[] XLCONFRO = new string[5];
		private string[] XLCONFROX = new string[5];
		private string[] XLDATUM = new string[4];
		private string[] XLMC = new string[8];
		private string[] XLESC = new string[20];
		private string[] XLFOR = new string[6];
		private string[] XLNCDA = new string[6];
		private string[] XLNCDD = new string[5];
		private string[] XLNCDC = new string[7];
		private string[] XLMODMEM = new string[46];

		// VÉRTICES DO MEMORIAL (0 A XNPT - 1; O ÚLTIMO FECHA NO PRIMEIRO)
		private string[] XVERTICE = new string[100000];
		private string[] XPONTO = new string[100000];
		private string[] XDISTANCIA = new string[100000];
		private string[] XAZIMUTE = new string[100000];
		private string[] XCOORDX = new string[100000];
		private string[] XCOORDY = new string[100000];
		private string[] XCONFRONTA = new string[100000];

		private bool XFLAGVERIFICA;
		private string XDATUM;
		private int IDATUM;
		private int ILBP;
		private int XNPT;
		private int NCDA, NCDD, NCDC;
		private double XPERIMETRO;
		private string VSXNFONTE;
		private int VIXTIPO;

		[DllImport("user32.dll", EntryPoint = "SetForegroundWindow")]
		private static extern bool SetForegroundWindowUser32(IntPtr hWnd);

		// TRAZ O FORMULÁRIO PARA A FRENTE; SEM user32.dll (MONO) NÃO HÁ O QUE FAZER
		private static void SetForegroundWindow(IntPtr hWnd)
		{
			try { SetForegroundWindowUser32(hWnd); }
			catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException) { }
		}

		public FormMEMORIALGERAL()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Creates the controls and places them with Poe in rows whose inputs sit at y 28, 76, 124
		/// and 172. The event handlers are attached last, after every control exists.
		/// </summary>
		private void InitializeComponent()
		{
			ComboBox1 = new ComboBox();
			ComboBox1.Items.AddRange(new object[] { "M-Marco", "P-Ponto", "V-Vertice", "O-Paralelo", "R-Registro" });
			ComboBox2 = new ComboBox();
			ComboBox2.Items.AddRange(new object[] { "Estrada", "Corrego", "Fazenda", "Propriedade", "Propriedade e Propriedade", "Outros" });
			ComboBox3 = new ComboBox();
			ComboBox3.Items.AddRange(new object[] { "N", "S" });
			ComboBox4 = new ComboBox();
			ComboBox5 = new ComboBox();
			ComboBox6 = new ComboBox();
			ComboBox7 = new ComboBox();
			ComboBox8 = new ComboBox();
			ComboBox9 = new ComboBox();
			ComboBox10 = new ComboBox();
			ComboBox11 = new ComboBox();
			ComboBox12 = new ComboBox();
			TXTPONTO = new TextBox { MaxLength = 12 };
			TXTSITUACAO = new TextBox();
			LBPONTOS = new ListBox { Font = new Font(FontFamily.GenericMonospace, 8F), HorizontalScrollbar = true, Height = 240 };

			SuspendLayout();
			Poe(ComboBox7, "Datum", 12, 28, 130);
			Poe(ComboBox4, "MC", 150, 28, 50);
			Poe(ComboBox3, "Hemisf.", 208, 28, 50);
			Poe(ComboBox5, "Escala", 266, 28, 80);
			Poe(ComboBox6, "Formato", 354, 28, 70);
			Poe(ComboBox12, "Fonte", 432, 28, 150);
			Poe(ComboBox11, "Dec. azimute", 590, 28, 80);
			Poe(ComboBox8, "Dec. distância", 678, 28, 80);
			Poe(ComboBox9, "Dec. coord.", 766, 28, 80);
			Poe(ComboBox10, "Modelo do memorial", 12, 76, 834);
			Poe(ComboBox1, "Tipo do ponto", 12, 124, 110);
			Poe(TXTPONTO, "Ponto", 130, 124, 100);
			Poe(ComboBox2, "Situação", 238, 124, 170);
			Poe(TXTSITUACAO, "Texto da situação", 416, 124, 430);
			Poe(LBPONTOS, "Pontos", 12, 172, 834);
			ClientSize = new Size(858, 424);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			StartPosition = FormStartPosition.CenterScreen;
			Name = "FormMEMORIALGERAL";
			Text = "MEMORIAL GERAL";
			ResumeLayout(false);

			Load += FormMEMORIALGERAL_Load;
			ComboBox1.TextChanged += ComboBox1_TextChanged;
			ComboBox2.TextChanged += ComboBox2_TextChanged;
			ComboBox3.SelectedIndexChanged += ComboBox3_SelectedIndexChanged;
			ComboBox7.SelectedIndexChanged += ComboBox7_SelectedIndexChanged;
			ComboBox11.SelectedIndexChanged += ComboBox11_SelectedIndexChanged;
			ComboBox8.SelectedIndexChanged += ComboBox8_SelectedIndexChanged;
			ComboBox9.SelectedIndexChanged += ComboBox9_SelectedIndexChanged;
			LBPONTOS.SelectedIndexChanged += LBPONTOS_SelectedIndexChanged;
		}

		// COLOCA O CONTROLE EM (X, Y) COM A LARGURA W E O SEU RÓTULO LOGO ACIMA
		private void Poe(Control c, string rotulo, int x, int y, int w)
		{
			// The label is a separate control 18 pixels above the input, so a row at y 28 gets its
			// labels at y 10.
			Controls.Add(new Label { Text = rotulo, Location = new Point(x, y - 18), AutoSize = true });
			c.Location = new Point(x, y);
			c.Width = w;
			Controls.Add(c);
		}

		// O PONTO ESCOLHIDO NA LISTA PASSA A SER O PONTO EDITADO (ILBP, TXTPONTO)
		private void LBPONTOS_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (LBPONTOS.SelectedIndex < 0)
				return;
			ILBP = LBPONTOS.SelectedIndex;
			TXTPONTO.Text = XPONTO[ILBP];
		}

		// UMA LINHA POR VÉRTICE: VÉRTICE | PONTO | DISTÂNCIA (NCDD) | AZIMUTE (NCDA) | X, Y (NCDC) | CONFRONTANTE
		private void LBPONTOS_ATUALIZA()
		{
			LBPONTOS.Items.Clear();
			for (int i = 0; i < XNPT; i++)
			{
				XAZIMUTE[i] = FAZMT(i);
				// The azimuth column is 11 + NCDA wide, so it grows with the decimals; the
				// confronting text is cut to 50 characters and padded with dots to 50.
				LBPONTOS.Items.Add(XVERTICE[i].PadLeft(4, '.') + " |"
					+ XPONTO[i].PadLeft(12) + " |"
					+ ModMEMORIALGERAL.CONVSTRMIL(XDISTANCIA[i], NCDD).PadLeft(8) + " |"
					+ XAZIMUTE[i].PadLeft(11 + NCDA) + "| "
					+ ModMEMORIALGERAL.CONVSTRMIL(XCOORDX[i], NCDC).PadLeft(10) + " |"
					+ ModMEMORIALGERAL.CONVSTRMIL(XCOORDY[i], NCDC).PadLeft(13) + " |"
					+ Strings.Mid(XCONFRONTA[i], 1, 50).PadRight(50, '.'));
			}
			// After Clear nothing is selected, so setting the old index raises
			// SelectedIndexChanged and TXTPONTO shows that point again; an index beyond the new
			// count stays unselected.
			if (ILBP < XNPT)
				LBPONTOS.SelectedIndex = ILBP;
		}

		// AZIMUTE DO LADO (II - 1, II), A PARTIR DO NORTE, EM GRAUS/MINUTOS/SEGUNDOS COM NCDA DECIMAIS; O PRIMEIRO PONTO TEM 0
		private string FAZMT(int II)
		{
			double AZM = 0;
			if (II > 0)
			{
				double DE = Conversion.Val(XCOORDX[II]) - Conversion.Val(XCOORDX[II - 1]);
				double DN = Conversion.Val(XCOORDY[II]) - Conversion.Val(XCOORDY[II - 1]);
				// Atan gives the angle from east, counter-clockwise; 450 minus it turns that into
				// a clockwise bearing from north, with 180 added when the side points west. DE 1,
				// DN 1 gives 450 - 45 = 405, less 360 is 45; DE -1, DN 1 gives 450 + 45 + 180 =
				// 675, less 360 is 315.
				AZM = 450 - Math.Atan(DN / DE) * 180 / Math.PI + (DE < 0 ? 180 : 0);
				if (AZM > 360)
					AZM -= 360;
			}
			return FCDEGGMS(AZM, NCDA);
		}

		// NCD 0 A 4 DÁ OS DECIMAIS DOS SEGUNDOS; -1 DISPENSA OS SEGUNDOS
		private static string FCDEGGMS(double ANGDEC, int NCD)
		{
			// Fix cuts toward zero, so a negative angle gives negative parts; their absolute
			// values are printed and the sign is added once at the end. 45.5125 with NCD 0 gives
			// 45, 30 and 45 seconds, shown as 45°30'45".
			double GG = Conversion.Fix(ANGDEC);
			double MM = Conversion.Fix((ANGDEC - GG) * 60);
			double SS = ((ANGDEC - GG) * 60 - MM) * 60;
			string GGS = Math.Abs(GG).ToString();
			string MMS = Math.Abs(MM).ToString("00");
			string SSS = NCD < 0 ? "" : Math.Abs(SS).ToString(NCD == 0 ? "00" : "00." + new string('0', NCD));
			// Rounding can show 60 seconds; the seconds then become 00 and a minute is carried,
			// and 60 minutes carry a degree. 10.99999 with NCD 0 gives 10, 59 and 59.964 seconds
			// shown as 60, so the result is 11°00'00".
			if (SSS == "60")
			{
				SSS = "00";
				MMS = Math.Abs(MM + 1).ToString("00");
				if (MMS == "60")
				{
					MMS = "00";
					GGS = Math.Abs(GG + 1).ToString();
				}
			}
			if (NCD > -1)
				SSS += "\"";
			return (ANGDEC < 0 ? "-" : "") + GGS + "°" + MMS + "'" + SSS.Replace(".", ",");
		}

		// PERÍMETRO: SOMA DAS DISTÂNCIAS, CADA UMA ARREDONDADA A NCDD DECIMAIS
		private void SUB_PERIMETRO()
		{
			if (XNPT <= 0)
				return;
			double XD = 0.0;
			// Because each side is rounded first, two sides of 10.004 with NCDD 2 add to 20, not
			// 20.008.
			for (int i = 0; i < XNPT; i++)
				XD += Conversions.ToDouble(Strings.FormatNumber(XDISTANCIA[i], NCDD));
			XPERIMETRO = XD;
		}

		// LÊ DO REGISTRO (MEMREG) OS VALORES GUARDADOS DESTE FORMULÁRIO E OS SEUS PONTOS;
		// O QUE NÃO ESTIVER GUARDADO FICA COMO O LOAD DEIXOU
		private void SUB_MEMORIAL_LE_VAR()
		{
			// CreateSubKey opens the key or creates an empty one, so a first run falls back to the
			// defaults, which are the current texts and field values.
			RegistryKey K_MEMREG = Registry.CurrentUser.CreateSubKey(ModMEMORIALGERAL.MEMREG);
			ComboBox4.Text = K_MEMREG.GetValue("X11", ComboBox4.Text).ToString(); // MERIDIANO CENTRAL
			ComboBox5.Text = K_MEMREG.GetValue("X12", ComboBox5.Text).ToString(); // ESCALA
			ComboBox6.Text = K_MEMREG.GetValue("X13", ComboBox6.Text).ToString(); // FORMATO
			ComboBox3.Text = K_MEMREG.GetValue("X15", ComboBox3.Text).ToString(); // HEMISFÉRIO
			// X20 holds the vertex count, and each vertex value is stored under its prefix
			// followed by the index, so vertex 3's point is X223. The count must not exceed
			// 100000, the size of the arrays.
			XNPT = Conversions.ToInteger(K_MEMREG.GetValue("X20", 0));
			for (int i = 0; i < XNPT; i++)
			{
				XVERTICE[i] = K_MEMREG.GetValue("X21" + i, "").ToString();
				XPONTO[i] = K_MEMREG.GetValue("X22" + i, "").ToString();
				XDISTANCIA[i] = K_MEMREG.GetValue("X23" + i, "").ToString();
				XCOORDX[i] = K_MEMREG.GetValue("X25" + i, "").ToString();
				XCOORDY[i] = K_MEMREG.GetValue("X26" + i, "").ToString();
				XCONFRONTA[i] = K_MEMREG.GetValue("X28" + i, "").ToString();
			}
			// The stored datum index must be 0 to 3, since XLDATUM has four entries.
			IDATUM = Conversions.ToInteger(K_MEMREG.GetValue("X57", IDATUM));
			ComboBox7.Text = XLDATUM[IDATUM];
			XDATUM = XLDATUM[IDATUM];
			NCDA = Conversions.ToInteger(K_MEMREG.GetValue("X61", NCDA));
			NCDD = Conversions.ToInteger(K_MEMREG.GetValue("X62", NCDD));
			NCDC = Conversions.ToInteger(K_MEMREG.GetValue("X63", NCDC));
			ComboBox11.Text = NCDA.ToString();
			ComboBox8.Text = NCDD.ToString();
			ComboBox9.Text = NCDC.ToString();
			K_MEMREG.Close();
			// The list and perimeter are rebuilt only after NCDA, NCDD and NCDC are read, because
			// their formatting and rounding use them.
			LBPONTOS_ATUALIZA();
			SUB_PERIMETRO();
		}
	}
}
