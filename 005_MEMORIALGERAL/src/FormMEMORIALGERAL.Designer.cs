using Microsoft.VisualBasic;

namespace MEMORIALGERAL
{
	public partial class FormMEMORIALGERAL : System.Windows.Forms.Form
	{
		public void RESIZEFORM()
		{
			CtrlPos = new ControlPlaces[Controls.Count + 1];
			int i = 0;
			foreach (System.Windows.Forms.Control c in Controls)
			{
				CtrlPos[i].Contrl = c;
				CtrlPos[i].Left = c.Left;
				CtrlPos[i].Top = c.Top;
				CtrlPos[i].Width = c.Width;
				CtrlPos[i].Height = c.Height;
				i += 1;
			}

			CtrlPos[CtrlPos.GetUpperBound(0)].Left = Left;
			CtrlPos[CtrlPos.GetUpperBound(0)].Top = Top;
			CtrlPos[CtrlPos.GetUpperBound(0)].Width = Width;
			CtrlPos[CtrlPos.GetUpperBound(0)].Height = Height;
		}

		private void FormMEMORIALGERAL_Load(object sender, System.EventArgs e)
		{
			XFLAGVERIFICA = true;
			XLPONTO[0] = "M-Marco";
			XLPONTO[1] = "P-Ponto";
			XLPONTO[2] = "V-Vertice";
			XLPONTO[3] = "O-Paralelo";
			XLPONTO[4] = "R-Registro";
			XLSITUA[0] = "Estrada";
			XLSITUA[1] = "Corrego";
			XLSITUA[2] = "Fazenda";
			XLSITUA[3] = "Propriedade";
			XLSITUA[4] = "Propriedade e Propriedade";
			XLSITUA[5] = "Outros";
			XLSITUAX[0] = " no limite da faixa de domínio da Estrada XXXX, que liga XXXX e YYYYY ";
			XLSITUAX[1] = " na margem esquerda do Córrego XXXX ";
			XLSITUAX[2] = " na divisa da Fazenda XXXX, código do imovel ZZZ ";
			XLSITUAX[3] = " nos limites da propriedade de FULANOXXXX  ";
			XLSITUAX[4] = " nos limites da propriedade de FULANOXXXX e nos limites da propriedade de CICRANOYYYY ";
			XLSITUAX[5] = " na XXXXXXX ";
			XLCONFRO[0] = "Estrada";
			XLCONFRO[1] = "Corrego";
			XLCONFRO[2] = "Fazenda";
			XLCONFRO[3] = "Propriedade";
			XLCONFRO[4] = "Outros";
			XLCONFROX[0] = " pelo limite da faixa de domínio da Estrada XXXX ";
			XLCONFROX[1] = " pelo referido córrego a montante ";
			XLCONFROX[2] = " confrontando com a Fazenda XXXX ";
			XLCONFROX[3] = " confrontando com a propriedade de FULANOXXX ";
			XLCONFROX[4] = " confrontando com XXXXXXX ";
			XLDATUM[0] = "SAD-69";
			XLDATUM[1] = "Córrego Alegre";
			XLDATUM[2] = "WGS-84";
			XLDATUM[3] = "SIRGAS2000";
			IDATUM = 3;
			ComboBox7.Items.AddRange(XLDATUM);
			ComboBox7.Text = XLDATUM[IDATUM];
			XDATUM = XLDATUM[IDATUM];
			XLMC[0] = "33";
			XLMC[1] = "39";
			XLMC[2] = "45";
			XLMC[3] = "51";
			XLMC[4] = "57";
			XLMC[5] = "63";
			XLMC[6] = "69";
			XLMC[7] = "75";
			ComboBox4.Items.AddRange(XLMC);
			ComboBox4.Text = "51";
			ComboBox3.Text = "S";
			XLESC[0] = "100";
			XLESC[1] = "125";
			XLESC[2] = "200";
			XLESC[3] = "250";
			XLESC[4] = "500";
			XLESC[5] = "750";
			XLESC[6] = "1000";
			XLESC[7] = "1250";
			XLESC[8] = "2000";
			XLESC[9] = "2500";
			XLESC[10] = "5000";
			XLESC[11] = "7500";
			XLESC[12] = "10000";
			XLESC[13] = "12500";
			XLESC[14] = "15000";
			XLESC[15] = "20000";
			XLESC[16] = "25000";
			XLESC[17] = "50000";
			XLESC[18] = "75000";
			XLESC[19] = "100000";
			ComboBox5.Items.AddRange(XLESC);
			ComboBox5.Text = "2000";
			XLFOR[0] = "A0";
			XLFOR[1] = "A1";
			XLFOR[2] = "A1-SC";
			XLFOR[3] = "A2";
			XLFOR[4] = "A3";
			XLFOR[5] = "A4";
			ComboBox6.Items.AddRange(XLFOR);
			ComboBox6.Text = "A0";
			XLNCDA[0] = "-1";
			XLNCDA[1] = "0";
			XLNCDA[2] = "1";
			XLNCDA[3] = "2";
			XLNCDA[4] = "3";
			XLNCDA[5] = "4";
			ComboBox11.Items.AddRange(XLNCDA);
			ComboBox11.Text = "0";
			XLNCDD[0] = "0";
			XLNCDD[1] = "1";
			XLNCDD[2] = "2";
			XLNCDD[3] = "3";
			XLNCDD[4] = "4";
			ComboBox8.Items.AddRange(XLNCDD);
			ComboBox8.Text = "3";
			XLNCDC[0] = "0";
			XLNCDC[1] = "1";
			XLNCDC[2] = "2";
			XLNCDC[3] = "3";
			XLNCDC[4] = "4";
			XLNCDC[5] = "5";
			XLNCDC[6] = "6";
			ComboBox9.Items.AddRange(XLNCDC);
			ComboBox9.Text = "3";
			XLMODMEM[0] = "GERAL-1     -Confrontante/Azimute/Distancia/Ponto/UTM N,E";
			XLMODMEM[1] = "GERAL-2     -Confrontante/Azimute/Distancia/Marco";
			XLMODMEM[2] = "GERAL-3     -Confrontante/Azimute/Distancia/Ponto/UTM N,E";
			XLMODMEM[3] = "GERAL-4     -Azimute/Distancia/Quadrante/Confrontante/Vertice/UTM N,E";
			XLMODMEM[4] = "GERAL-5     -Confrontante/Distancia/Ponto/UTM N,E";
			XLMODMEM[5] = "GERAL-6     -Confrontante/Azimute/Distancia/Vertice/TPL Y,X";
			XLMODMEM[6] = "GERAL-TM-POA-Confrontante/Distancia/Azimute/Vertice/UTM N,E";
			XLMODMEM[7] = "CARTORIO-BA1-Limites,Confrontante/Quadrante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[8] = "CARTORIO-BA2-Confrontante/Azimute/Distancia/Vertice/UTM:E,N";
			XLMODMEM[9] = "CARTORIO-CE -Limites,Confrontante/Azimute/Distancia/Marco/UTM:E,N";
			XLMODMEM[10] = "CARTORIO-MG -Confrontante/Quadrante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[11] = "CARTORIO-PI -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[12] = "CARTORIO-SP1 -Confrontante/Azimute/Distancia/Vertice/Geografica:LON,LAT";
			XLMODMEM[13] = "CARTORIO-SP2 -Confrontante/Distancia/Azimute/Vertice/UTM:N,E/GEO:LAT,LON";
			XLMODMEM[14] = "CARTORIO-SP3 -Deflexão/Confrontante/Distancia/Azimute/Marco/UTM:N,E/GEO:LAT,LON";
			XLMODMEM[15] = "CARTORIO-RN -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[16] = "CARTORIO-RO -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[17] = "DER-PR      -Rumo/Distancia/Marco/Confrontante";
			XLMODMEM[18] = "DNIT        -Confrontante/Azimute/Distancia/Vertice/UTM;N,E";
			XLMODMEM[19] = "DNIT-BA     -Limites,Confrontante/Quadrante/Azimute/Distancia/Ponto/UTM:N,E";
			XLMODMEM[20] = "LT-COELBA   -Limites,Confrontante/Azimute/Distancia/Ponto/UTM:E,N";
			XLMODMEM[21] = "SIMPLES-1   -Azimute/Distancia/Vertice/...Confrontantes";
			XLMODMEM[22] = "SIMPLES-2   -Azimute/Distancia/Vertice/...Confrontantes/...Declaração Limites";
			XLMODMEM[23] = "SIMPLES-MG  -Confrontante/Azimute/Distancia/Vertice/UTM:N,E";
			XLMODMEM[24] = "SIMPLES-PB  -Vertice/UTM N,E/Confrontante/Azimute/Distancia";
			XLMODMEM[25] = "SIMPLES-SC1 -Vertice/Azimute/Angulo Interno/Distancia/Confrontante";
			XLMODMEM[26] = "SIMPLES-SC2 -Angulo Interno/Azimute/Distancia/Confrontante/Ponto/UTM:E,N";
			XLMODMEM[27] = "SIMPLES-SC3 -Angulo Interno/Azimute/Distancia/Confrontante/Ponto/UTM:E,N/...Anuências";
			XLMODMEM[28] = "SIMPLES-SC4 -Angulo Interno/Confrontante/Distancia/Ponto/UTM:E,N";
			XLMODMEM[29] = "SIMPLES-SE  -Deflexão/Ponto/Azimute/Distancia/Confrontante";
			XLMODMEM[30] = "SIMPLES-SP1 -Rumo/Distancia/Marco/Confrontante";
			XLMODMEM[31] = "SIMPLES-SP2 -Azimute/Distancia/Vertice/Confrontante";
			XLMODMEM[32] = "SIMPLES-SP3A-Deflexão/Azimute/Distancia/Ponto/UTM:N,E/Confrontante";
			XLMODMEM[33] = "SIMPLES-SP3B-Deflexão/Azimute/Distancia/Ponto/Confrontante";
			XLMODMEM[34] = "SIMPLES-SP4A-Deflexão/Angulo interno/Distancia/Ponto/UTM:N,E/Confrontante";
			XLMODMEM[35] = "SIMPLES-SP4B-Deflexão/Angulo interno/Distancia/Ponto/Confrontante";
			XLMODMEM[36] = "SIMPLES-SP5 -Deflexão/Confrontante/Azimute/Distancia/Vertice/UTM N,E";
			XLMODMEM[37] = "SIMPLES-RO  -Limites,Azimute/Distancia/Confrontante/Marco";
			XLMODMEM[38] = "SIMPLES-RS1 -Limites,Vertice/Confrontante/Extensão/Angulo interno";
			XLMODMEM[39] = "SIMPLES-RS2 -Deflexão/Angulo interno/Distancia/Confrontante/Ponto";
			XLMODMEM[40] = "SIMPLES-AM1 -Limites,Azimute/Distancia/Confrontante/Vertice/UTM:N,E";
			XLMODMEM[41] = "SIMPLES-AM2 -Limite/Confrontante/PontoP/RTM:N,E/Azimute/Distancia//PontoC";
			XLMODMEM[42] = "TABULAR-GEO -Vertice/Geografica:LON,LAT/Azimute/Distancia/Confrontante";
			XLMODMEM[43] = "TABULAR-UTM -Vertice/UTM:N,E/Azimute/Distancia/Confrontante";
			XLMODMEM[44] = "TABULAR-AM  -Vertices/Distancia/Azimute/MC/UTM:E,N/Confrontante";
			XLMODMEM[45] = "*OUTROS*";
			ComboBox10.Items.AddRange(XLMODMEM);
			ComboBox10.Text = "GERAL";
			if (ComboBox5.Text == "")
				ComboBox5.Text = "2000";
			if (ComboBox6.Text == "")
				ComboBox6.Text = "A0";
			if (ComboBox10.Text == "")
				ComboBox10.Text = "GERAL";
			ComboBox12.Items.Clear();
			ComboBox12.Items.Add("Arial");
			ComboBox12.Items.Add("Arial Narrow");
			ComboBox12.Items.Add("Cambria");
			ComboBox12.Items.Add("Courier New");
			ComboBox12.Items.Add("Times New Roman");
			ComboBox12.Items.Add("Lucida Sans");
			ComboBox12.Items.Add("Romans");
			ComboBox12.Text = VSXNFONTE;
			VIXTIPO = 0;
			SUB_MEMORIAL_LE_VAR();
			ModMEMORIALGERAL.FLAGOK = true;
			SetForegroundWindow(Handle);


			RESIZEFORM();
		}

		private void ComboBox1_TextChanged(object eventSender, System.EventArgs eventArgs)
		{
			int i = ComboBox1.SelectedIndex;
			if (i < 0)
				return;
			TXTPONTO.Text = Strings.Mid(XLPONTO[i], 1, 1) + Strings.Mid(TXTPONTO.Text, 2);
			XPONTO[ILBP] = TXTPONTO.Text;
			if (ILBP == 0)
				XPONTO[XNPT - 1] = XPONTO[ILBP];
			if (ILBP == (XNPT - 1))
				XPONTO[0] = XPONTO[ILBP];
			LBPONTOS_ATUALIZA();
		}

		private void ComboBox2_TextChanged(object eventSender, System.EventArgs eventArgs)
		{
			int i = ComboBox2.SelectedIndex;
			if (i < 0)
				return;
			TXTSITUACAO.Text = XLSITUAX[i];
		}

		private void ComboBox3_SelectedIndexChanged(object sender, System.EventArgs e)
		{
		}

		private void ComboBox7_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			int i = ComboBox7.SelectedIndex;
			XDATUM = XLDATUM[i];
			IDATUM = i;
		}

		private void ComboBox11_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			NCDA = ComboBox11.SelectedIndex - 1;
			LBPONTOS_ATUALIZA();
			SUB_PERIMETRO();
		}

		private void ComboBox8_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			NCDD = ComboBox8.SelectedIndex;
			LBPONTOS_ATUALIZA();
			SUB_PERIMETRO();
		}

		private void ComboBox9_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			NCDC = ComboBox9.SelectedIndex;
			LBPONTOS_ATUALIZA();
		}
	}
}
