// Stand-in for Mongoose.Core.Common.MGInfo (the Mongoose framework is not served):
// the application name and the text of its About box, taken from the running program.
using System;
using System.Reflection;

namespace Mongoose.Core.Common
{
	/// <summary>
	/// Describes the running application for its About box.
	/// </summary>
	public class MGInfo
	{
		private string m_strAppName;

		public MGInfo(string strAppName)
		{
			m_strAppName = strAppName;
		}

		public string AppName
		{
			get { return m_strAppName; }
		}

		/// <summary>
		/// Application name, the program's version and the runtime it runs on, one a line.
		/// </summary>
		public string AboutInfo
		{
			get
			{
				Assembly asm = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
				return m_strAppName + Environment.NewLine
					+ "Version " + asm.GetName().Version + Environment.NewLine
					+ "Runtime " + Environment.Version;
			}
		}
	}
}
