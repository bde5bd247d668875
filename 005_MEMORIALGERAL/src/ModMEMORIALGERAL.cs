using System.Globalization;
using Microsoft.VisualBasic;

namespace MEMORIALGERAL
{
	public static class ModMEMORIALGERAL
	{
		// CHAVE DO REGISTRO DO MEMORIAL GERAL, AO LADO DA DO MEMORIALINCRA
		public static string MEMREG = "Software\\Valnero\\MEMORIALGERAL";
		public static bool FLAGOK;

		// Val lê só o ponto decimal: "1234.5" com DD 2 dá "1.234,50"; texto vazio dá 0.
		public static string CONVSTRMIL(string VV, int DD)
		{
			return Conversion.Val(VV).ToString("N" + DD, CultureInfo.CreateSpecificCulture("pt-BR"));
		}
	}
}
