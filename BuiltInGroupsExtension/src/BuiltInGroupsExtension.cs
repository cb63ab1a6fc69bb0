/*
 * Holds configuration values in two plain classes: one exposes eight public string fields, the
 * other an enabled flag and two names behind simple properties, with no further logic or link
 * between them.
 */
using System.Web;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Web.UI.WebControls;

namespace BuiltInGroupsExtension
{
	#region NamespaceElements


	internal class NamespaceElements
	{

		/// <summary>
		/// Each field starts as an empty string rather than null, and stays so until assigned.
		/// </summary>
		public string DataClasses = string.Empty;
		public string Abstracts = string.Empty;
		public string SqlDataAdapters = string.Empty;
		public string Windows = string.Empty;
		public string Web = string.Empty;
		public string WebService = string.Empty;
		public string BusinessComponents = string.Empty;
		public string XmlWebServices = string.Empty;
	}

	#endregion

	#region XmlWebServiceResultset

	public class XmlWebServiceResultset
	{
		/// <summary>
		/// The defaults describe a disabled resultset with no record or array method name until the
		/// setters run.
		/// </summary>
		bool enabled = false;
		string recordName = string.Empty;
		string arrayMethodName = string.Empty;

		public XmlWebServiceResultset()  {}

		public bool Enabled
		{
			get
			{
				return enabled;
			}
			set
			{
				enabled = value;
			}
		}
		public string RecordName
		{
			get
			{
				return recordName;
			}
			set
			{
				recordName = value;
			}
		}
		public string ArrayMethodName
		{
			get
			{
				return arrayMethodName;
			}
			set
			{
				arrayMethodName = value;
			}
		}
	}

	#endregion

}
