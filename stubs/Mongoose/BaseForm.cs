// Stand-in for Mongoose.WinStudio.Util.BaseForm (the Mongoose framework is not served):
// a plain Windows Form that the utility's main window and data set viewers derive from.
using System;
using System.Windows.Forms;

namespace Mongoose.WinStudio.Util
{
	/// <summary>
	/// Base class of the utility's non-modal windows.
	/// </summary>
	public class BaseForm : Form
	{
	}
}
