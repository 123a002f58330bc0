// Stand-in for Mongoose.WinStudio.Util.BaseDialog (the Mongoose framework is not served):
// a plain Windows Form that the utility's modal dialogs derive from.
using System;
using System.Windows.Forms;

namespace Mongoose.WinStudio.Util
{
	/// <summary>
	/// Base class of the utility's modal dialogs.
	/// </summary>
	public class BaseDialog : Form
	{
	}
}
