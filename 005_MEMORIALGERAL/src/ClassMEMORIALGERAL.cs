/*
 * Command MEMORIALGERAL opens the memorial form as a modal dialog.
 */
using Teigha.Runtime;

namespace MEMORIALGERAL
{
	public class ClassMEMORIALGERAL
	{
		[CommandMethod("MEMORIALGERAL")]
		public void MEMORIALGERAL()
		{
			using (var f = new FormMEMORIALGERAL())
				f.ShowDialog();
		}
	}
}
