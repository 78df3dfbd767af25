using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ExcComponent;

namespace TestExcComponentVB
{
	public partial class Form1
	{
		private void Button1_Click(object sender, System.EventArgs e)
		{
			// Old Visual Basic error handling (On Error GoTo): the exception becomes the Err
			// object, whose Description is shown.
			try
			{
				CExcComponent pComp = new CExcComponent();
				pComp.TestException();
			}
			catch (Exception ee)
			{
				ProjectData.SetProjectError(ee);
				Interaction.MsgBox(Information.Err().Description, MsgBoxStyle.OkOnly, null);
				ProjectData.ClearProjectError();
			}
		}
	}
}
