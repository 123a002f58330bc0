// Stand-in for Mongoose.WinStudio.Util.WaitCursor (the Mongoose framework is not served):
// shows the wait cursor over a control until Restore is called.
using System;
using System.Windows.Forms;

namespace Mongoose.WinStudio.Util
{
	/// <summary>
	/// Sets the wait cursor on a control and puts its previous cursor back on Restore.
	/// Restore may be called more than once; only the first call changes the cursor.
	/// </summary>
	public class WaitCursor
	{
		private Control m_ctlOwner;
		private Cursor m_oldCursor;

		public WaitCursor(Control ctlOwner)
		{
			m_ctlOwner = ctlOwner;
			m_oldCursor = ctlOwner.Cursor;
			ctlOwner.Cursor = Cursors.WaitCursor;
		}

		public void Restore()
		{
			if (m_ctlOwner != null)
			{
				m_ctlOwner.Cursor = m_oldCursor;
				m_ctlOwner = null;
			}
		}
	}
}
