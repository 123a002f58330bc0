using System;

namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// The parameters of one LoadDataSet query, as entered in DataSetParametersDlg.
	/// </summary>
	public class QueryParameters
	{
		public string m_strIdoName = "";
		public string m_strPropertyList = "";
		public string m_strFilter = "";

		/// <summary>
		/// -1 means the server default cap, 0 means unlimited, and any other number is an explicit
		/// cap.
		/// </summary>
		public int m_iRecordCap = -1;
	}
}
