/*
 * Static helpers for a code-generation extension. They read and write extended properties on
 * scanned SQL Server tables, columns, stored procedures, parameters and the application, and from
 * those values derive the names of generated T-SQL procedures, data classes, adapters and Windows
 * and Web controls. Most getters pass a computed default, such as a cleaned table name, to the
 * ExtendedProperties indexer, so every name follows one scheme: GetProperName strips characters,
 * GetSqlObjectName builds procedure names, and FindRelatedTable reverses those names to recognise
 * built-in procedures. Per-resultset web service settings live in one delimited property;
 * ReadXmlWebServiceResultsets parses it into a static cache before every access, and
 * SaveXmlWebServiceResultsets writes it back. Other helpers emit header comments, localized
 * strings and HTML-formatted SQL, and check that names are unique before business components are
 * generated.
 */
using System;
using System.IO;
using System.Web;
using System.Text;
using System.Collections;
using Olymars.Executor;
using Olymars.SqlDbScan;



namespace BuiltInGroupsExtension
{
	/// <summary>
	/// Every member except the empty constructor is static, so the class serves as a container of
	/// helpers. State kept in its static fields, namely the resultset cache, its source text and
	/// the keyword table, is shared by every caller in the process.
	/// </summary>
	public class CommonClass
	{
		#region Enums
		//Windows & Web objects that can be generated
		public enum WindowsWebObject
		{
			/// <summary>
			/// Member names matter beyond identity. CopyImages copies a bitmap named after the
			/// member, for example WebDataGrid.bmp. GetBaseClassPath drops the first three
			/// characters, so WinComboBox yields ComboBox. Renaming a member changes both results.
			/// </summary>
			WinListBox,
			WinComboBox,
			WinCheckedListBox,
            WinDataGrid,
			WinForm,
			WebDropDownList,
			WebListBox,
			WebCheckBoxList,
            WebDataGrid,
			WebRepeater,
            WebDataList,
			WebForm,
			/// <summary>
			/// WebForm and WebFormList share the Page base class and the Forms sub-namespace; only
			/// their name prefixes differ.
			/// </summary>
			WebFormList,
			// Control kinds Group7's CustomControlsOverview tests for.
			EditableDataGridWindowsControl,
			EditableDataGridWindowsItemControl,
			EditableDataGridWindowsRowControl,
			EditableDataGridWebControl,
			EditableDataGridWebItemControl,
			EditableDataGridWebRowControl,
			TreeViewWindowsComponent,
			TreeViewWindowsItemComponent,
			TreeViewWebUserControl,
			TreeViewWebItemUserControl,
		}

		// SQL objects that can be generated
		public enum SqlObjectType
		{
			/// <summary>
			/// FindRelatedTable leaves SpNone when a procedure matches no generated name, and
			/// callers treat any other value as a built-in procedure. GetSqlObjectName turns SpNone
			/// into an empty name.
			/// </summary>
			SpNone,
			SpInsert,
			SpUpdate,
			SpDelete,
			/// <summary>
			/// The Fn members name table-valued functions with an fn prefix. FindRelatedTable tests
			/// only the Sp members, so a function name is never reported as a built-in procedure.
			/// </summary>
			FnSelect,
			SpSelect,
			FnDisplay,
			SpDisplay,
			FnFull,
			SpFull,
			FnSelectDisplay,
			SpSelectDisplay,
			/// <summary>
			/// These two names contain no table name, so FindRelatedTable matches them against the
			/// first table it visits.
			/// </summary>
			SpRebuildIndexes,
			SpDeleteDatabase,
			// Kinds Group7's CustomControlsOverview sets for those controls.
			EditableDataGrid,
			TreeView,
		}

		//Describes columns table content
		public enum ColumnsTableFlag
		{
			/// <summary>
			/// Read by GetColumnsTableStatus. OnlyPrimaryKeys requires every column to be a key
			/// column; the second flag also accepts foreign key columns.
			/// </summary>
			OnlyPrimaryKeys,
			OnlyPrimaryKeysAndForeignKeys,
		}

		/// <summary>
		/// Each member stands for one extended property key. GetExtendedPropertyName maps only the
		/// twenty members up to XmlWebServicesMethodName to key strings, so SetExtendedProperty
		/// throws for the later members. Those later members are read through the typed
		/// GetExtendedProperty overloads, which use their own key fields.
		/// </summary>
		public enum ExtendedPropertyEnum
		{
			Olymars_Description,
			Olymars_DisplayInForm,
			Olymars_ColumnLabel,
			Olymars_ReturnCodeValues,
			Olymars_KnownToReturnResultset,
			Olymars_KnownToReturnXML,
			Olymars_IgnoreErrorState,
			Olymars_Ignore,
			Olymars_SqlParameter_SourceColumn,
			Olymars_ShowInForm,
			Olymars_RecordColumnProgrammaticName,
			Olymars_ColumnProgrammaticName,
			Olymars_BusinessComponentChildCollectionName,
			Olymars_BusinessComponentName,
			Olymars_BusinessComponentCollectionName,
			Olymars_XmlWebServicesNamespaceName,
			Olymars_XmlWebServicesEnabled,
			Olymars_XmlWebServicesSecurityIncludeFile,
			Olymars_XmlWebServicesFriendlyName,
			Olymars_XmlWebServicesMethodName,
			// Defaults Group1's TableExtendedPropertiesSetter creates on tables and columns.
			Olymars_Alias,
			Olymars_DefaultValue,
			Olymars_IsReadOnly,
			Olymars_HookupValue,
			Olymars_HookupSuggestedTextField,
			// Read by Group2's StoredProcedureExtendedPropertiesSetter on user procedures.
			Olymars_ParameterDefinition,
		}

		#endregion

		#region Constructors
		/// <summary>
		/// Nothing is initialised here; all state lives in static fields.
		/// </summary>
		public CommonClass()
		{
		}
		#endregion

		#region Initialize
		//Saves value in XmlWebServicesResultsets extended property
		static string originalOlymars_XmlWebServicesResultsets = string.Empty;
		/// <summary>
		/// Rebuilt on each full parse from the live resultset count and passed as the default when
		/// the property is read. For example, two resultsets give
		/// False:Record0:Execute0;False:Record1:Execute1.
		/// </summary>
		static string Olymars_XmlWebServicesResultsets_Default = "";
		/// <summary>
		/// Key of the single property that holds the settings for every resultset of a procedure.
		/// </summary>
		static readonly string Olymars_XmlWebServicesResultsets_Value = "Olymars/XmlWebServicesResultsets";
		/// <summary>
		/// Parsed settings, indexed by resultset position. The field is null until the first read.
		/// ReadXmlWebServiceResultsets reuses it while the stored property text equals the text it
		/// was parsed from, and reparses otherwise.
		/// </summary>
		static XmlWebServiceResultset[] xmlWebServiceResultsets = null;
		/// <summary>
		/// Filled on the first CSValidName call. Each keyword is stored as both key and value.
		/// </summary>
		static Hashtable ReservedKeyWordsDictionary = null;
		
		/// <summary>
		/// Serialises the cache back to the property as Enabled:RecordName:ArrayMethodName entries
		/// joined by semicolons. It reads the cache without loading it, so it must follow a
		/// ReadXmlWebServiceResultsets call for the same procedure, as every setter does. The loop
		/// runs over the live resultset count, which equals the cache length after a non-empty
		/// read.
		/// </summary>
		static void SaveXmlWebServiceResultsets(StoredProcedure storedProcedure)
		{
			StringBuilder fullXmlWebServicesResultset = new StringBuilder();

			// Separator prefix: empty for the first entry and a semicolon afterwards, so the text
			// has no leading or trailing delimiter.
			string tmpResultset = string.Empty;

			for(int i=0; i<storedProcedure.Resultsets.Count; i++)
			{
				XmlWebServiceResultset tmpXmlWebServiceResultset = (XmlWebServiceResultset)xmlWebServiceResultsets[i];
				// For example, an enabled first resultset with record name Orders and array method
				// GetOrders is written as True:Orders:GetOrders.
				fullXmlWebServicesResultset.Append(string.Format("{0}{1}:{2}:{3}", tmpResultset, ((tmpXmlWebServiceResultset.Enabled) ? "True" : "False"), tmpXmlWebServiceResultset.RecordName, tmpXmlWebServiceResultset.ArrayMethodName));
				tmpResultset = ";";
			}

			// The saved source text is not updated here. The next read therefore sees a stored
			// text that differs from it and reparses the values just written.
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesResultsets_Value, string.Empty, true].Value = fullXmlWebServicesResultset.ToString();
		}

		//Retrieve values from XmlWebServicesResultsets extended property
		static void ReadXmlWebServiceResultsets(StoredProcedure storedProcedure)
		{
			// Loads the per-resultset settings of storedProcedure into the static cache. A
			// procedure that returns no data gets an empty array, so getters return false or an
			// empty string for it and setters write nothing. Otherwise the cache is kept when the
			// stored text is unchanged. If the text has changed, the method rebuilds the default
			// text, reads the property with it, and parses each semicolon-separated entry.
			string tmpString = string.Empty;

            //If it does not return data - No xml web service support
            if (storedProcedure.ReturnsData == false)
            {
                xmlWebServiceResultsets = new XmlWebServiceResultset[0];
                originalOlymars_XmlWebServicesResultsets = string.Empty;
                return;
            }

			// A non-null cache is reused only when the property text is unchanged. A missing
			// property compares as null, which differs from the empty string kept after the
			// no-data case, so it forces a reparse.
			if(xmlWebServiceResultsets != null)
			{
				tmpString = (storedProcedure.ExtendedProperties[Olymars_XmlWebServicesResultsets_Value] == null) ? null : storedProcedure.ExtendedProperties[Olymars_XmlWebServicesResultsets_Value].Value.ToString();
				//Check current value with the stored one
				if(tmpString == originalOlymars_XmlWebServicesResultsets)
				{
					return;
				}
				else
				{
					xmlWebServiceResultsets = null;
				}
			}

			//We create the default extended properties value according to the resultsets contained in the stored procedure
			Olymars_XmlWebServicesResultsets_Default = string.Empty;
			for(int i=0; i<storedProcedure.Resultsets.Count; i++)
			{
				// Each resultset gets a disabled entry named after its position. For example,
				// index 1 yields False:Record1:Execute1; and the trailing semicolon is cut off
				// afterwards.
				Olymars_XmlWebServicesResultsets_Default += string.Format("False:Record{0}:Execute{0};", i);
			}
			//We remove the ending ";"
			Olymars_XmlWebServicesResultsets_Default = Olymars_XmlWebServicesResultsets_Default.Substring(0, Olymars_XmlWebServicesResultsets_Default.Length-1);

			// The property is read with the generated default and true as the create flag. The
			// text returned here is what later calls compare against.
			tmpString = storedProcedure.ExtendedProperties[Olymars_XmlWebServicesResultsets_Value, Olymars_XmlWebServicesResultsets_Default, true].Value.ToString();

			//No Resultset so far
			if(tmpString.Length == 0)
			{
				// An empty stored text means no entries, and the empty array makes every index
				// lookup fall outside its range.
				xmlWebServiceResultsets = new XmlWebServiceResultset[0];
				originalOlymars_XmlWebServicesResultsets = tmpString;
				return;
			}

			// Recorded before parsing so that the next call can tell whether the property changed.
			originalOlymars_XmlWebServicesResultsets = tmpString;
			// The array is sized by the live resultset count, not by the number of stored entries.
			// Stored entries beyond that count are ignored, and missing ones get the default
			// entry for their index.
			xmlWebServiceResultsets = new XmlWebServiceResultset[storedProcedure.Resultsets.Count];

            //We loop each resultsets
            string[] resultsetStrings = tmpString.Split(';');
            // Example: stored text True:Orders:GetOrders with two live resultsets. Index 0 is
            // filled from the text, and index 1 is left for the loop below, which gives it the
            // disabled defaults Record1 and Execute1.
            for (int i = 0; i < resultsetStrings.Length; i++)
			{
                if (i < storedProcedure.Resultsets.Count)
                {
                    xmlWebServiceResultsets[i] = new XmlWebServiceResultset();

                    //We split resultset component fields (EnabledFlag:Record?:Execute?)
                    string[] resultsetFields = resultsetStrings[i].Split(':');
                    // An entry without exactly three colon-separated fields, such as True:Orders,
                    // becomes a disabled entry with empty names rather than an error. Only the
                    // exact text True enables a resultset, so true or TRUE read as disabled.
                    if (resultsetFields.Length != 3)
                    {
                        xmlWebServiceResultsets[i].Enabled = false;
                        xmlWebServiceResultsets[i].RecordName = string.Empty;
                        xmlWebServiceResultsets[i].ArrayMethodName = string.Empty;
                    }
                    else
                    {
                        xmlWebServiceResultsets[i].Enabled = (resultsetFields[0] == "True") ? true : false;
                        xmlWebServiceResultsets[i].RecordName = resultsetFields[1];
                        xmlWebServiceResultsets[i].ArrayMethodName = resultsetFields[2];
                    }
                }
			}
			// Starts at the number of stored entries, so only positions the text did not cover
			// receive defaults.
			for (int i = resultsetStrings.Length; i < storedProcedure.Resultsets.Count; i++)
			{
				xmlWebServiceResultsets[i] = new XmlWebServiceResultset();
				xmlWebServiceResultsets[i].Enabled = false;
				xmlWebServiceResultsets[i].RecordName = string.Format("Record{0}", i);
				xmlWebServiceResultsets[i].ArrayMethodName = string.Format("Execute{0}", i);
			}
		}

		//WebServices Resultsets Management
		public static bool GetXmlWebServicesResultsetEnabled(StoredProcedure storedProcedure, int index)
		{
            // Every accessor below reloads first, so changes made to the property elsewhere are
            // picked up. An index at or beyond the cache length gives false here and an empty
            // string in the name getters.
            ReadXmlWebServiceResultsets(storedProcedure);

            if (index >= xmlWebServiceResultsets.Length)
                return false;

			return xmlWebServiceResultsets[index].Enabled;
		}
		/// <summary>
		/// Each setter reloads, changes one field of the cached entry, and then saves the whole
		/// list. An index outside the cache returns before anything is written.
		/// </summary>
		public static void SetXmlWebServicesResultsetEnabled(StoredProcedure storedProcedure, int index, bool value)
		{
			ReadXmlWebServiceResultsets(storedProcedure);

            if (index >= xmlWebServiceResultsets.Length)
                return;

			xmlWebServiceResultsets[index].Enabled = value;
			SaveXmlWebServiceResultsets(storedProcedure);
		}
        
		/// <summary>
		/// The record name is the middle field of the entry, for example Orders in
		/// True:Orders:GetOrders.
		/// </summary>
		public static string GetXmlWebServicesRecordName(StoredProcedure storedProcedure, int index)
		{
			ReadXmlWebServiceResultsets(storedProcedure);

            if (index >= xmlWebServiceResultsets.Length)
                return string.Empty;

			return xmlWebServiceResultsets[index].RecordName;
		}
		/// <summary>
		/// Writing a name leaves the Enabled flag and the method name of the same entry as they
		/// were parsed.
		/// </summary>
		public static void SetXmlWebServicesRecordName(StoredProcedure storedProcedure, int index, string value)
		{
			ReadXmlWebServiceResultsets(storedProcedure);

			if (index >= xmlWebServiceResultsets.Length)
                return;

			xmlWebServiceResultsets[index].RecordName = value;
			SaveXmlWebServiceResultsets(storedProcedure);
		}
        
		/// <summary>
		/// The array method name is the last field of the entry, for example GetOrders in
		/// True:Orders:GetOrders.
		/// </summary>
		public static string GetXmlWebServicesArrayMethodName(StoredProcedure storedProcedure, int index)
		{
			ReadXmlWebServiceResultsets(storedProcedure);

            if (index >= xmlWebServiceResultsets.Length)
                return string.Empty;

			return xmlWebServiceResultsets[index].ArrayMethodName;
		}
		/// <summary>
		/// A value containing a colon or semicolon is written as it stands. On the next read such a
		/// value changes how the entry splits.
		/// </summary>
		public static void SetXmlWebServicesArrayMethodName(StoredProcedure storedProcedure, int index, string value)
		{
			ReadXmlWebServiceResultsets(storedProcedure);

            if (index >= xmlWebServiceResultsets.Length)
                return;

			xmlWebServiceResultsets[index].ArrayMethodName = value;
			SaveXmlWebServiceResultsets(storedProcedure);
		}

		//CreateDataSet Method
		static readonly string Olymars_XmlWebServicesCreateDataSetMethodName_Default = "False";
		/// <summary>
		/// The flag is stored as text. Only the exact value True reads as true, and the setter
		/// writes True or False. Both directions pass the default False with true as the create
		/// flag.
		/// </summary>
		static readonly string Olymars_XmlWebServicesCreateDataSetMethodName_Value = "Olymars/XmlWebServicesCreateDataSetMethodName";
		public static bool GetXmlWebServicesCreateDataSetMethodName(StoredProcedure storedProcedure)
		{
			return (storedProcedure.ExtendedProperties[Olymars_XmlWebServicesCreateDataSetMethodName_Value, Olymars_XmlWebServicesCreateDataSetMethodName_Default, true].Value.ToString() == "True") ? true : false;
		}
		public static void SetXmlWebServicesCreateDataSetMethodName(StoredProcedure storedProcedure, bool value)
		{
			// The getter and setter use the same key and default, so a flag written here is read
			// back unchanged.
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesCreateDataSetMethodName_Value, Olymars_XmlWebServicesCreateDataSetMethodName_Default, true].Value = (value) ? "True" : "False";
		}

		//If not null, returns, creates and returns the extended property that manages the Crud Proxy Client custom alias. Otherwise returns default value
		static readonly string Olymars_XmlWebServicesProxyClientAlias_Default = "{0}_WebServicesClient";
		/// <summary>
		/// The default template receives the cleaned database name, so a database called Sales Db
		/// gives SalesDb_WebServicesClient.
		/// </summary>
		static readonly string Olymars_XmlWebServicesProxyClientAlias_Value = "Olymars/XmlWebServicesProxyClientAlias";
		public static string GetXmlWebServicesProxyClientAlias(Application application)
		{
			// The default is recomputed from the current database name on each call, even when the
			// property already exists.
			return application.ExtendedProperties[Olymars_XmlWebServicesProxyClientAlias_Value, string.Format(Olymars_XmlWebServicesProxyClientAlias_Default, GetProperName(application.Database, false)), true].Value.ToString();
		}
		public static void SetXmlWebServicesProxyClientAlias(Application application, string value)
		{
            application.ExtendedProperties[Olymars_XmlWebServicesProxyClientAlias_Value, string.Format(Olymars_XmlWebServicesProxyClientAlias_Default, GetProperName(application.Database, false)), true].Value = value;
		}

		//GetDataSet Method
		static readonly string Olymars_XmlWebServicesDataSetMethodName_Default = "GetDataSet";
		/// <summary>
		/// Procedures default to a GetDataSet method name unless their property says otherwise.
		/// </summary>
		static readonly string Olymars_XmlWebServicesDataSetMethodName_Value = "Olymars/XmlWebServicesDataSetMethodName";
		public static string GetXmlWebServicesDataSetMethodName(StoredProcedure storedProcedure)
		{
			return storedProcedure.ExtendedProperties[Olymars_XmlWebServicesDataSetMethodName_Value, Olymars_XmlWebServicesDataSetMethodName_Default, true].Value.ToString();
		}
		public static void SetXmlWebServicesDataSetMethodName(StoredProcedure storedProcedure, string value)
		{
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesDataSetMethodName_Value, Olymars_XmlWebServicesDataSetMethodName_Default, true].Value = value;
		}

		//Namespace
		static readonly string Olymars_XmlWebServicesNamespaceName_Default = "{0}.WebServices";
		/// <summary>
		/// The default template receives the cleaned database name, so Sales Db gives
		/// SalesDb.WebServices.
		/// </summary>
		static readonly string Olymars_XmlWebServicesNamespaceName_Value = "Olymars/XmlWebServicesNamespaceName";
		public static string GetXmlWebServicesNamespace(Application application)
		{
			return application.ExtendedProperties[Olymars_XmlWebServicesNamespaceName_Value, string.Format(Olymars_XmlWebServicesNamespaceName_Default, GetProperName(application.Database, false)), true].Value.ToString();
		}
		public static void SetXmlWebServicesNamespace(Application application, string value)
		{
			application.ExtendedProperties[Olymars_XmlWebServicesNamespaceName_Value, string.Format(Olymars_XmlWebServicesNamespaceName_Default, GetProperName(application.Database, false)), true].Value = value;
		}

		//WebServices Enabled
		static readonly string Olymars_XmlWebServicesEnabled_Default = "False";
		/// <summary>
		/// The same key and default serve both the procedure and the table overloads below, so one
		/// property name holds the flag on both kinds of object.
		/// </summary>
		static readonly string Olymars_XmlWebServicesEnabled_Value = "Olymars/XmlWebServicesEnabled";
		public static bool GetXmlWebServicesEnabledStatus(StoredProcedure storedProcedure)
		{
			// As with the other flags, only the exact text True counts as enabled.
			return (storedProcedure.ExtendedProperties[Olymars_XmlWebServicesEnabled_Value, Olymars_XmlWebServicesEnabled_Default, true].Value.ToString() == "True") ? true : false;
		}
		public static void SetXmlWebServicesEnabledStatus(StoredProcedure storedProcedure, bool value)
		{
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesEnabled_Value, Olymars_XmlWebServicesEnabled_Default, true].Value = (value) ? "True" : "False";
		}

		//WebServices Enabled
		public static bool GetXmlWebServicesEnabledStatus(Table table)
		{
			// Tables use the procedure key and default, so a table flag is read and written
			// exactly like a procedure flag.
			return (table.ExtendedProperties[Olymars_XmlWebServicesEnabled_Value, Olymars_XmlWebServicesEnabled_Default, true].Value.ToString() == "True") ? true : false;
		}
		public static void SetXmlWebServicesEnabledStatus(Table table, bool value)
		{
			table.ExtendedProperties[Olymars_XmlWebServicesEnabled_Value, Olymars_XmlWebServicesEnabled_Default, true].Value = (value) ? "True" : "False";
		}

		//WebServices Security Include File
		static readonly string Olymars_XmlWebServicesSecurityIncludeFile_Default = "";
		/// <summary>
		/// Read with an empty default, so an application with no include file configured gets an
		/// empty string.
		/// </summary>
		static readonly string Olymars_XmlWebServicesSecurityIncludeFile_Value = "Olymars/XmlWebServicesSecurityIncludeFile";
		public static string GetXmlWebServicesSecurityIncludeFile(Application application)
		{
			return application.ExtendedProperties[Olymars_XmlWebServicesSecurityIncludeFile_Value, Olymars_XmlWebServicesSecurityIncludeFile_Default, true].Value.ToString();
		}

		public static void SetXmlWebServicesSecurityIncludeFile(Application application, string value)
		{
			application.ExtendedProperties[Olymars_XmlWebServicesSecurityIncludeFile_Value, Olymars_XmlWebServicesSecurityIncludeFile_Default, true].Value = value;
		}

		//WebServices Friendly Name
		static readonly string Olymars_XmlWebServicesFriendlyName_Default = "{0}";
		/// <summary>
		/// The default friendly name is the cleaned object name itself. For example, a procedure
		/// spS_Order Items gives spS_OrderItems.
		/// </summary>
		static readonly string Olymars_XmlWebServicesFriendlyName_Value = "Olymars/XmlWebServicesFriendlyName";
		public static string GetXmlWebServicesFriendlyName(StoredProcedure storedProcedure)
		{
			return storedProcedure.ExtendedProperties[Olymars_XmlWebServicesFriendlyName_Value, string.Format(Olymars_XmlWebServicesFriendlyName_Default, GetProperName(storedProcedure.Name, false)), true].Value.ToString();
		}
		public static void SetXmlWebServicesFriendlyName(StoredProcedure storedProcedure, string value)
		{
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesFriendlyName_Value, string.Format(Olymars_XmlWebServicesFriendlyName_Default, GetProperName(storedProcedure.Name, false)), true].Value = value;
		}
        
		//WebServices Method Name
		static readonly string Olymars_XmlWebServicesMethodName_Default = "Execute";
		/// <summary>
		/// Each procedure's method defaults to Execute unless its property holds another name.
		/// </summary>
		static readonly string Olymars_XmlWebServicesMethodName_Value = "Olymars/XmlWebServicesMethodName";
		public static string GetXmlWebServicesMethodName(StoredProcedure storedProcedure)
		{
			return storedProcedure.ExtendedProperties[Olymars_XmlWebServicesMethodName_Value, Olymars_XmlWebServicesMethodName_Default, true].Value.ToString();
		}

		public static void SetXmlWebServicesMethodName(StoredProcedure storedProcedure, string value)
		{
			storedProcedure.ExtendedProperties[Olymars_XmlWebServicesMethodName_Value, Olymars_XmlWebServicesMethodName_Default, true].Value = value;
		}

		//WebServices Friendly Name
		public static string GetXmlWebServicesFriendlyName(Table table)
		{
			// Tables use the same key and template as procedures; the table name is cleaned the
			// same way.
			return table.ExtendedProperties[Olymars_XmlWebServicesFriendlyName_Value, string.Format(Olymars_XmlWebServicesFriendlyName_Default, GetProperName(table.Name, false)), true].Value.ToString();
		}
		public static void SetXmlWebServicesFriendlyName(Table table, string value)
		{
			table.ExtendedProperties[Olymars_XmlWebServicesFriendlyName_Value, string.Format(Olymars_XmlWebServicesFriendlyName_Default, GetProperName(table.Name, false)), true].Value = value;
		}
        
		/// <summary>
		/// Template for placeholder descriptions. {0} is the property key, {1} the object name, and
		/// {2} the kind of object: table, column, stored procedure or parameter.
		/// </summary>
		static readonly string Olymars_Description_Default = "Update this description in the \"{0}\" extended property of the \"{1}\" {2}.";
		static readonly string Olymars_Description_Value = "Olymars/Description";
		static readonly string Olymars_DisplayInForm_Value = "Olymars/DisplayInForm";
		
		/// <summary>
		/// {0} is the column name, used both as the label text and inside the hint; {1} is the
		/// property key.
		/// </summary>
		static readonly string Olymars_ColumnLabel_Default = "{0} (update this label in the \"{1}\" extended property of the \"{0}\" column)";
		static readonly string Olymars_ColumnLabel_Value = "Olymars/ColumnLabel";

		/// <summary>
		/// {0} is the property key and {1} the procedure name. Only hand-written procedures receive
		/// this text, because built-in ones get fixed wording.
		/// </summary>
		static readonly string Olymars_ReturnCodeValues_Default = "Update this description in the \"{0}\" extended property of the \"{1}\" stored procedure.";
		static readonly string Olymars_ReturnCodeValues_Value = "Olymars/ReturnCodeValues";
        
		static readonly string Olymars_KnownToReturnResultset_Value = "Olymars/KnownToReturnResultset";
        
		static readonly string Olymars_KnownToReturnXML_Value = "Olymars/KnownToReturnXML";
		static readonly string Olymars_IgnoreErrorState_Value = "Olymars/IgnoreErrorState";
		static readonly string Olymars_Ignore_Value = "Olymars/Ignore";

		static readonly string Olymars_SqlParameter_SourceColumn_Value = "Olymars/SqlParameter_SourceColumn";
        
		static readonly string Olymars_ShowInForm_Value = "Olymars/ShowInForm";
        
		static readonly string Olymars_RecordColumnProgrammaticName_Value = "Olymars/RecordColumnProgrammaticName";
		/// <summary>
		/// {0} is the cleaned column name and {1} the business component name of the referenced
		/// table.
		/// </summary>
		static readonly string Olymars_RecordColumnProgrammaticName_Default = "Col_{0}_{1}";

		static readonly string Olymars_ColumnProgrammaticName_Value = "Olymars/ColumnProgrammaticName";
		/// <summary>
		/// {0} is the cleaned column name; for example, Order ID gives Col_OrderID.
		/// </summary>
		static readonly string Olymars_ColumnProgrammaticName_Default = "Col_{0}";

		static readonly string Olymars_BusinessComponentChildCollectionName_Value = "Olymars/BusinessComponentChildCollectionName";
		/// <summary>
		/// {0} is the cleaned parent table name and {1} the column's programmatic name.
		/// </summary>
		static readonly string Olymars_BusinessComponentChildCollectionName_Default = "{0}_{1}_Collection";

		static readonly string Olymars_BusinessComponentName_Value = "Olymars/BusinessComponentName";
		/// <summary>
		/// {0} is the cleaned table name; for example, Order Details gives OrderDetails_Record.
		/// </summary>
		static readonly string Olymars_BusinessComponentName_Default = "{0}_Record";

		static readonly string Olymars_BusinessComponentCollectionName_Value = "Olymars/BusinessComponentCollectionName";
		/// <summary>
		/// {0} is the cleaned table name; for example, Order Details gives OrderDetails_Collection.
		/// </summary>
		static readonly string Olymars_BusinessComponentCollectionName_Default = "{0}_Collection";

		/// <summary>
		/// Used for tables, columns, procedures and parameters alike, so every object is included
		/// unless its property says True.
		/// </summary>
		static readonly string Olymars_Ignore_Default = "False";
		/// <summary>
		/// These keys have no default template; their defaults are computed from the column or
		/// table in the typed getters.
		/// </summary>
		static readonly string Olymars_Alias_Value = "Olymars/Alias";
		static readonly string Olymars_DefaultValue_Value = "Olymars/DefaultValue";
		static readonly string Olymars_IsReadOnly_Value = "Olymars/IsReadOnly";
		static readonly string Olymars_HookupValue_Value = "Olymars/HookupValue";
		static readonly string Olymars_HookupSuggestedTextField_Value = "Olymars/HookupSuggestedTextField";
		static readonly string Olymars_ParameterDefinition_Value = "Olymars/ParameterDefinition";
		#endregion

		#region Get Extended Property Infrastructure
		// returns the extended Property name according to the enum
		public static string GetExtendedPropertyName(ExtendedPropertyEnum extendedProperty)
		{
			// Translates an enum member into its key string for the SetExtendedProperty overloads.
			// Members after XmlWebServicesMethodName reach the default branch and throw, whatever
			// kind of object the caller is handling.
			switch(extendedProperty)
			{
				case ExtendedPropertyEnum.Olymars_Description:
					return Olymars_Description_Value;
				case ExtendedPropertyEnum.Olymars_DisplayInForm:
					return Olymars_DisplayInForm_Value;
				case ExtendedPropertyEnum.Olymars_ColumnLabel:
					return Olymars_ColumnLabel_Value;
				case ExtendedPropertyEnum.Olymars_ReturnCodeValues:
					return Olymars_ReturnCodeValues_Value;
				case ExtendedPropertyEnum.Olymars_KnownToReturnResultset:
					return Olymars_KnownToReturnResultset_Value;
				case ExtendedPropertyEnum.Olymars_KnownToReturnXML:
					return Olymars_KnownToReturnXML_Value;
				case ExtendedPropertyEnum.Olymars_IgnoreErrorState:
					return Olymars_IgnoreErrorState_Value;
				case ExtendedPropertyEnum.Olymars_Ignore:
					return Olymars_Ignore_Value;
				case ExtendedPropertyEnum.Olymars_SqlParameter_SourceColumn:
					return Olymars_SqlParameter_SourceColumn_Value;
				case ExtendedPropertyEnum.Olymars_ShowInForm:
					return Olymars_ShowInForm_Value;
				case ExtendedPropertyEnum.Olymars_RecordColumnProgrammaticName:
					return Olymars_RecordColumnProgrammaticName_Value;
				case ExtendedPropertyEnum.Olymars_ColumnProgrammaticName:
					return Olymars_ColumnProgrammaticName_Value;
				case ExtendedPropertyEnum.Olymars_BusinessComponentCollectionName:
					return Olymars_BusinessComponentCollectionName_Value;
				case ExtendedPropertyEnum.Olymars_BusinessComponentChildCollectionName:
					return Olymars_BusinessComponentChildCollectionName_Value;
				case ExtendedPropertyEnum.Olymars_BusinessComponentName:
					return Olymars_BusinessComponentName_Value;
				case ExtendedPropertyEnum.Olymars_XmlWebServicesNamespaceName:
					return Olymars_XmlWebServicesNamespaceName_Value;
				case ExtendedPropertyEnum.Olymars_XmlWebServicesEnabled:
					return Olymars_XmlWebServicesEnabled_Value;
				case ExtendedPropertyEnum.Olymars_XmlWebServicesSecurityIncludeFile:
					return Olymars_XmlWebServicesSecurityIncludeFile_Value;
				case ExtendedPropertyEnum.Olymars_XmlWebServicesFriendlyName:
					return Olymars_XmlWebServicesFriendlyName_Value;
				case ExtendedPropertyEnum.Olymars_XmlWebServicesMethodName:
					return Olymars_XmlWebServicesMethodName_Value;
				default:
					throw new System.Exception(string.Format("The {0} extended property is not supported for table objects.", extendedProperty.ToString()));
			}
		}
		#endregion
		
		#region Get CamelCased variables
		/// <summary>
		/// Returns a value in a camelCased format
		/// </summary>
		/// <param name="name">The name to be camelCased. If empty, an empty string will be returned</param>
		/// <returns>camelCased name</returns>
		public static string GetCamelCased(string name)
		{
			// Null and empty both give an empty string. Only the first character is lowered, so
			// OrderID gives orderID. ToLower uses the current culture.
			if ((name == null) || (name.Length == 0))
				return string.Empty;
			return name.Substring(0, 1).ToLower() + name.Substring(1);
		}
		#endregion

		#region Extended properties for Tables
		/// <summary>
		/// Returns the value of the specified extended property using an empty default value
		/// </summary>
		/// <param name="table"></param>
		/// <param name="extendedProperty"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Table table, ExtendedPropertyEnum extendedProperty)
		{
			return GetExtendedProperty(table, extendedProperty, string.Empty, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property using a default value
		/// </summary>
		/// <param name="table"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Table table, ExtendedPropertyEnum extendedProperty, string defaultValue)
		{
			return GetExtendedProperty(table, extendedProperty, defaultValue, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property
		/// </summary>
		/// <param name="table"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <param name="createIfMissing"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Table table, ExtendedPropertyEnum extendedProperty, string defaultValue, bool createIfMissing)
		{
			// For the description and the two business component names, the property is first
			// looked up by key alone, so the default text is formatted only when the property is
			// absent. The lookup then goes through the indexer with that default and true as the
			// create flag.
			switch(extendedProperty)
			{
				case ExtendedPropertyEnum.Olymars_Description:
					if(table.ExtendedProperties[Olymars_Description_Value] == null)
					{
						// For a table named Orders, the default names the description key, the
						// table name Orders, and the word table.
						string tmpDefault = string.Format(Olymars_Description_Default, Olymars_Description_Value, table.Name, "table");
						return table.ExtendedProperties[Olymars_Description_Value, tmpDefault, true].Value.ToString();
					}
					else
						return table.ExtendedProperties[Olymars_Description_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_BusinessComponentName:
					if(table.ExtendedProperties[Olymars_BusinessComponentName_Value] == null)
					{
						// For example, Order Details gives OrderDetails_Record.
						// BusinessComponentsCheckObjectNaming rejects a value that another table
						// already uses.
						string tmpDefault = string.Format(Olymars_BusinessComponentName_Default, GetProperName(table.Name, false));
						return table.ExtendedProperties[Olymars_BusinessComponentName_Value, tmpDefault, true].Value.ToString();
					}
					else
						return table.ExtendedProperties[Olymars_BusinessComponentName_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_BusinessComponentCollectionName:
					if(table.ExtendedProperties[Olymars_BusinessComponentCollectionName_Value] == null)
					{
						string tmpDefault = string.Format(Olymars_BusinessComponentCollectionName_Default, GetProperName(table.Name, false));
						return table.ExtendedProperties[Olymars_BusinessComponentCollectionName_Value, tmpDefault, true].Value.ToString();
					}
					else
						return table.ExtendedProperties[Olymars_BusinessComponentCollectionName_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_Ignore:
					// Returned as text; callers compare it against True themselves.
					return table.ExtendedProperties[Olymars_Ignore_Value, Olymars_Ignore_Default, true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_Alias:
					// The alias defaults to the cleaned table name.
					return table.ExtendedProperties[Olymars_Alias_Value, GetProperName(table.Name, false), true].Value.ToString();
				// Column-only or procedure-only keys, such as DisplayInForm or ReturnCodeValues,
				// are rejected for tables.
				default:
					throw new System.Exception(string.Format("The {0} extended property is not supported for table objects.", extendedProperty.ToString()));
			}
        }


		#endregion

		#region Extended properties for Columns

		/// <summary>
		/// Returns the value of the specified extended property using an empty default value
		/// </summary>
		/// <param name="column"></param>
		/// <param name="extendedProperty"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Column column, ExtendedPropertyEnum extendedProperty)
		{
			return GetExtendedProperty(column, extendedProperty, string.Empty, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property using a default value
		/// </summary>
		/// <param name="column"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Column column, ExtendedPropertyEnum extendedProperty, string defaultValue)
		{
			return GetExtendedProperty(column, extendedProperty, defaultValue, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property
		/// </summary>
		/// <param name="column"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <param name="createIfMissing"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Column column, ExtendedPropertyEnum extendedProperty, string defaultValue, bool createIfMissing)
		{
			// Each case computes its own default from the column, and several cases depend on
			// other getters. The record name uses the foreign table's business component name, and
			// the child collection name uses this column's programmatic name. Keys that are
			// specific to foreign keys throw for other columns.
			switch(extendedProperty)
			{
				case ExtendedPropertyEnum.Olymars_Description:
					if(column.ExtendedProperties[Olymars_Description_Value] == null)
					{
						string tmpDefault = string.Format(Olymars_Description_Default, Olymars_Description_Value, column.Name, "column");
						return column.ExtendedProperties[Olymars_Description_Value, tmpDefault, true].Value.ToString();
					}
					else
						return column.ExtendedProperties[Olymars_Description_Value].Value.ToString();

				case ExtendedPropertyEnum.Olymars_DisplayInForm:
					// Defaults to False only for a primary key column that is also an identity or
					// ROWGUIDCOL column. Every other column, including a non-key identity column,
					// defaults to True.
					if(column.ExtendedProperties[Olymars_DisplayInForm_Value] == null)
						return column.ExtendedProperties[Olymars_DisplayInForm_Value, ((column.IsPrimaryKey && (column.IsIdentity || column.IsRowGuidCol) ) ? "False" : "True"), true].Value.ToString();
					else
						return column.ExtendedProperties[Olymars_DisplayInForm_Value].Value.ToString();

				case ExtendedPropertyEnum.Olymars_ColumnLabel:
					// For a column named Price, the default label starts with Price, followed by a
					// parenthesised hint naming the label key and Price again.
					if(column.ExtendedProperties[Olymars_ColumnLabel_Value] == null)
						return column.ExtendedProperties[Olymars_ColumnLabel_Value, string.Format(Olymars_ColumnLabel_Default, column.Name, Olymars_ColumnLabel_Value), true].Value.ToString();
					else
						return column.ExtendedProperties[Olymars_ColumnLabel_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_RecordColumnProgrammaticName:
					// Only foreign key columns have a record column name. Any other column throws,
					// so callers must check IsForeignKey first.
					if(column.IsForeignKey == false)
						throw new System.Exception(string.Format("Olymars/RecordColumnProgrammaticName extended property not supported on non foreign key column ({0})", column.Name));
					if(column.ExtendedProperties[Olymars_RecordColumnProgrammaticName_Value] == null)
					{
						// Example: CustomerID referencing a table whose business component name is
						// Customers_Record gives Col_CustomerID_Customers_Record.
						string tmpDefault = string.Format(Olymars_RecordColumnProgrammaticName_Default, GetProperName(column.Name, false), GetExtendedProperty(column.ForeignTable, ExtendedPropertyEnum.Olymars_BusinessComponentName));
						return column.ExtendedProperties[Olymars_RecordColumnProgrammaticName_Value, tmpDefault, true].Value.ToString();
					}
					else
						return column.ExtendedProperties[Olymars_RecordColumnProgrammaticName_Value].Value.ToString();

				case ExtendedPropertyEnum.Olymars_ColumnProgrammaticName:
					if(column.ExtendedProperties[Olymars_ColumnProgrammaticName_Value] == null)
					{
						// For example, Order ID gives Col_OrderID. Names must be unique within a
						// table, which BusinessComponentsCheckObjectNaming enforces.
						string tmpDefault = string.Format(Olymars_ColumnProgrammaticName_Default, GetProperName(column.Name, false));
						return column.ExtendedProperties[Olymars_ColumnProgrammaticName_Value, tmpDefault, true].Value.ToString();
					}
					else
						return column.ExtendedProperties[Olymars_ColumnProgrammaticName_Value].Value.ToString();

				case ExtendedPropertyEnum.Olymars_BusinessComponentChildCollectionName:
					// Same restriction as the record column name: a column that is not a foreign
					// key throws.
					if(column.IsForeignKey == false)
						throw new System.Exception(string.Format("Olymars/Olymars_BusinessComponentChildCollectionName extended property not supported on non foreign key column ({0})", column.Name));
					if(column.ExtendedProperties[Olymars_BusinessComponentChildCollectionName_Value] == null)
					{
						// Parent is cast to Table, so the column must belong to a table. Example:
						// column CustomerID in Orders, with programmatic name Col_CustomerID,
						// gives Orders_Col_CustomerID_Collection.
						string tmpDefault = string.Format(Olymars_BusinessComponentChildCollectionName_Default, GetProperName(((Table)column.Parent).Name, false), GetExtendedProperty(column, ExtendedPropertyEnum.Olymars_ColumnProgrammaticName));
						return column.ExtendedProperties[Olymars_BusinessComponentChildCollectionName_Value, tmpDefault, true].Value.ToString();
					}
					else
						return column.ExtendedProperties[Olymars_BusinessComponentChildCollectionName_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_Ignore:
					return column.ExtendedProperties[Olymars_Ignore_Value, Olymars_Ignore_Default, true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_DefaultValue:
					// Defaults to the column's own SQL default value.
					return column.ExtendedProperties[Olymars_DefaultValue_Value, column.DefaultValue, true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_IsReadOnly:
					// The columns SQL Server fills itself, which the insert and update procedures leave out.
					return column.ExtendedProperties[Olymars_IsReadOnly_Value, ((column.IsIdentity || column.IsComputed || column.IsTimeStamp) ? "True" : "False"), true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_HookupValue:
					// The default reads ForeignPrimaryKey.Name, so the column needs a referenced
					// key column.
					return column.ExtendedProperties[Olymars_HookupValue_Value, column.ForeignPrimaryKey.Name, true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_HookupSuggestedTextField:
					// The referenced table's column its display function shows: its last key column, else its last column.
					Columns displayColumns = column.ForeignTable.HasPrimaryKey ? column.ForeignTable.PrimaryKeys : column.ForeignTable.Columns;
					// Example: a referenced key of OrderID and LineNo gives LineNo. A referenced
					// table without a key and with columns Id and Name gives Name.
					return column.ExtendedProperties[Olymars_HookupSuggestedTextField_Value, displayColumns[displayColumns.Count - 1].Name, true].Value.ToString();
				default:
					throw new System.Exception(string.Format("The {0} extended property is not supported for columns objects.", extendedProperty.ToString()));
			}
		}
		#endregion

		#region Extended properties for Stored Procedures

		/// <summary>
		/// Returns the value of the specified extended property using an empty default value
		/// </summary>
		/// <param name="application"></param>
		/// <param name="storedProcedure"></param>
		/// <param name="extendedProperty"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, StoredProcedure storedProcedure, ExtendedPropertyEnum extendedProperty)
		{
			return GetExtendedProperty(application, storedProcedure, extendedProperty, string.Empty, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property using a default value
		/// </summary>
		/// <param name="application"></param>
		/// <param name="storedProcedure"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, StoredProcedure storedProcedure, ExtendedPropertyEnum extendedProperty, string defaultValue)
		{
			return GetExtendedProperty(application, storedProcedure, extendedProperty, defaultValue, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property
		/// </summary>
		/// <param name="application"></param>
		/// <param name="storedProcedure"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <param name="createIfMissing"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, StoredProcedure storedProcedure, ExtendedPropertyEnum extendedProperty, string defaultValue, bool createIfMissing)
		{
			// FindRelatedTable overwrites type by ref, so the SpNone set here only matters as a
			// starting value.
			Table relatedTable;
			SqlObjectType type = SqlObjectType.SpNone;
			switch(extendedProperty)
			{
				case ExtendedPropertyEnum.Olymars_Description:

					// A procedure whose name matches a generated pattern gets a fixed description
					// and never reads or creates its own property. A hand-written procedure falls
					// through to its stored description.
					relatedTable = FindRelatedTable(application, storedProcedure, ref type);

					if(type != SqlObjectType.SpNone)
					{
						switch(type)
						{
							case SqlObjectType.SpInsert:
								// For spI_Orders the text names Orders. SpFull and SpSelectDisplay
								// share the select wording.
								return string.Format("This stored procedure was automatically generated to allow records insertion in the {0} table.", relatedTable.Name);
							case SqlObjectType.SpUpdate:
								return string.Format("This stored procedure was automatically generated to allow records update in the {0} table.", relatedTable.Name);
							case SqlObjectType.SpDelete:
								return string.Format("This stored procedure was automatically generated to allow records deletion in the {0} table.", relatedTable.Name);
							case SqlObjectType.SpDisplay:
								return string.Format("This stored procedure was automatically generated to retrieve records displays from the {0} table.", relatedTable.Name);
							case SqlObjectType.SpSelect:
								return string.Format("This stored procedure was automatically generated to retrieve records from the {0} table.", relatedTable.Name);
							case SqlObjectType.SpFull:
							case SqlObjectType.SpSelectDisplay:
								return string.Format("This stored procedure was automatically generated to retrieve records from the {0} table.", relatedTable.Name);
							case SqlObjectType.SpDeleteDatabase:
								// The two database-wide procedures do not use relatedTable, which
								// for them is only the first table visited.
								return "This stored procedure was automatically generated to delete all the database records.";
							case SqlObjectType.SpRebuildIndexes:
								return "This stored procedure was automatically generated to rebuild all the database tables indexes.";
							default:
								return string.Format("Unknown built-in stored procedure: {0}", type.ToString());
						}
					}

					// The default is built only when no description exists, and it names the
					// procedure and the words stored procedure.
					if(storedProcedure.ExtendedProperties[Olymars_Description_Value] == null)
					{
						string tmpDefault = string.Format(Olymars_Description_Default, Olymars_Description_Value, storedProcedure.Name, "stored procedure");
						return storedProcedure.ExtendedProperties[Olymars_Description_Value, tmpDefault, true].Value.ToString();
					}
					else
					{
						return storedProcedure.ExtendedProperties[Olymars_Description_Value].Value.ToString();
					}

                case ExtendedPropertyEnum.Olymars_IgnoreErrorState:
					// This key passes the caller's default and create flag on. With no property
					// and an empty default it returns null and leaves the procedure untouched;
					// otherwise the indexer receives the caller's values.
					if(storedProcedure.ExtendedProperties[Olymars_IgnoreErrorState_Value] == null)
                        if (defaultValue == string.Empty)
                            return null;
                        else
						    return storedProcedure.ExtendedProperties[Olymars_IgnoreErrorState_Value, defaultValue, createIfMissing].Value.ToString();
					else
						return storedProcedure.ExtendedProperties[Olymars_IgnoreErrorState_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_ReturnCodeValues:
					// Built-in procedures again get fixed text. Insert, update and index rebuild
					// have no meaningful return code, the deletes report deleted rows, and the
					// selects report selected rows.
					relatedTable = FindRelatedTable(application, storedProcedure, ref type);

					if(type != SqlObjectType.SpNone)
					{
						switch(type)
						{
							case SqlObjectType.SpInsert:
							case SqlObjectType.SpUpdate:
							case SqlObjectType.SpRebuildIndexes:
								return "Not applicable.";
							case SqlObjectType.SpDelete:
							case SqlObjectType.SpDeleteDatabase:
								return "Returns the number of deleted records.";
							case SqlObjectType.SpSelect:
							case SqlObjectType.SpDisplay:
							case SqlObjectType.SpFull:
							case SqlObjectType.SpSelectDisplay:
								return "Returns the number of selected records.";
							default:
								return string.Format("Unknown built-in stored procedure: {0}", type.ToString());
						}
					}

					if(storedProcedure.ExtendedProperties[Olymars_ReturnCodeValues_Value] == null)
					{
						string tmpDefault = string.Format(Olymars_ReturnCodeValues_Default, Olymars_ReturnCodeValues_Value, storedProcedure.Name);
						return storedProcedure.ExtendedProperties[Olymars_ReturnCodeValues_Value, tmpDefault, true].Value.ToString();
					}
					else
						return storedProcedure.ExtendedProperties[Olymars_ReturnCodeValues_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_Ignore:
					// Every procedure defaults to not ignored.
					return storedProcedure.ExtendedProperties[Olymars_Ignore_Value, Olymars_Ignore_Default, true].Value.ToString();
				case ExtendedPropertyEnum.Olymars_ParameterDefinition:
					// The caller's default and create flag go to the indexer unchanged.
					return storedProcedure.ExtendedProperties[Olymars_ParameterDefinition_Value, defaultValue, createIfMissing].Value.ToString();
				default:
					throw new System.Exception(string.Format("The {0} extended property is not supported for stored procedures objects.", extendedProperty.ToString()));
			}
		}
        #endregion

		#region Extended properties for Parameters

		/// <summary>
		/// Returns the value of the specified extended property using an empty default value
		/// </summary>
		/// <param name="application"></param>
		/// <param name="parameter"></param>
		/// <param name="extendedProperty"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, Parameter parameter, ExtendedPropertyEnum extendedProperty)
		{
			return GetExtendedProperty(application, parameter, extendedProperty, string.Empty, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property using a default value
		/// </summary>
		/// <param name="application"></param>
		/// <param name="parameter"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, Parameter parameter, ExtendedPropertyEnum extendedProperty, string defaultValue)
		{
			return GetExtendedProperty(application, parameter, extendedProperty, defaultValue, false);
		}

		/// <summary>
		/// Returns the value of the specified extended property
		/// </summary>
		/// <param name="application"></param>
		/// <param name="parameter"></param>
		/// <param name="extendedProperty"></param>
		/// <param name="defaultValue"></param>
		/// <param name="createIfMissing"></param>
		/// <returns></returns>
		public static string GetExtendedProperty(Application application, Parameter parameter, ExtendedPropertyEnum extendedProperty, string defaultValue, bool createIfMissing)
		{
			// The return value parameter has no extended properties here; asking for any key on it
			// throws before the switch.
			if(parameter.Direction == ParameterDirection.ReturnValue)
				throw new System.Exception("Extended properties are not supported for the return value parameter");

			Table table;
			SqlObjectType type = SqlObjectType.SpNone;
			switch(extendedProperty)
			{
				case ExtendedPropertyEnum.Olymars_Description:
					// Parent is cast to StoredProcedure. For a built-in procedure, the parameter
					// name minus its first character (@OrderID becomes OrderID) is compared with
					// each column's cleaned name, and also with ConsiderNull_ plus that name. The
					// first column matching either form wins.
					table = FindRelatedTable(application, (StoredProcedure)parameter.Parent, ref type);
					if(type != SqlObjectType.SpNone)
					{
						bool columnNameFound = false;
						bool columnConsiderNullFound = false;
						string parameterName = parameter.Name.Substring(1);
						Column relatedColumn = null;
						foreach(Column column in table.Columns)
						{
							if(GetProperName(column.Name, false) == parameterName)
							{
								columnNameFound = true;
								relatedColumn = column;
								break;
							}
							else if("ConsiderNull_" + GetProperName(column.Name, false) == parameterName)
							{
								columnConsiderNullFound = true;
								columnNameFound = true;
								relatedColumn = column;
								break;
							}
						}

						// A direct match returns that column's description, so generated procedure
						// parameters show the column documentation.
						if(columnNameFound && !columnConsiderNullFound)
							return GetExtendedProperty(relatedColumn, ExtendedPropertyEnum.Olymars_Description);
						
						if(columnNameFound)
						{
							// For @ConsiderNull_Price, the text refers to the @Price parameter and
							// the Price column.
							if(columnConsiderNullFound)
								return string.Format("If True and if the @{0} parameter is Null, Null value will be set for the column {1}. If False and if the @{0} parameter is Null, no change will be made to the {1} column.", GetProperName(relatedColumn.Name, false), relatedColumn.Name);
						}

						// This test runs only after no column matched. Any other unmatched
						// parameter of a built-in procedure falls through to its own description
						// property below.
						if(parameter.Name == "@ReturnXML")
							return "False if you want the data back in a resultset. True if you want the data back in an XML stream.";
					}

					if(parameter.ExtendedProperties[Olymars_Description_Value] == null)
					{
						string tmpDefault = string.Format(Olymars_Description_Default, Olymars_Description_Value, parameter.Name, "parameter");
						return parameter.ExtendedProperties[Olymars_Description_Value, tmpDefault, true].Value.ToString();
					}
					else
						return parameter.ExtendedProperties[Olymars_Description_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_SqlParameter_SourceColumn:
					// For a built-in procedure, the source column is the column whose cleaned name
					// equals the parameter name without its first character; @OrderID gives
					// OrderID. With no match the result is null, and the parameter's own property
					// is not consulted.
					table = FindRelatedTable(application, (StoredProcedure)parameter.Parent, ref type);
					if(type != SqlObjectType.SpNone)
					{
						bool columnNameFound = false;
						string parameterName = parameter.Name.Substring(1);
						Column relatedColumn = null;
						foreach(Column column in table.Columns)
						{
							if(GetProperName(column.Name, false) == parameterName)
							{
								columnNameFound = true;
								relatedColumn = column;
								break;
							}
						}

						if(columnNameFound)
						{
							return relatedColumn.Name;
						}
						else
							return null;
					}

                    // For other procedures this works like IgnoreErrorState: null when the
                    // property is missing and the default is empty, otherwise the caller's default
                    // and create flag are used.
                    if (parameter.ExtendedProperties[Olymars_SqlParameter_SourceColumn_Value] == null)
                        if (defaultValue == string.Empty)
                            return null;
                        else
                            return parameter.ExtendedProperties[Olymars_SqlParameter_SourceColumn_Value, defaultValue, createIfMissing].Value.ToString();
                    else
						return parameter.ExtendedProperties[Olymars_SqlParameter_SourceColumn_Value].Value.ToString();
				case ExtendedPropertyEnum.Olymars_Ignore:
					// Parameters default to not ignored, like every other object.
					return parameter.ExtendedProperties[Olymars_Ignore_Value, Olymars_Ignore_Default, true].Value.ToString();
				default:
					throw new System.Exception(string.Format("The {0} extended property is not supported for parameters objects.", extendedProperty.ToString()));
			}
		}
		#endregion

        #region Set Extended property Value for objects
        /// <summary>
        /// The key comes from GetExtendedPropertyName, so only its twenty mapped members work.
        /// Value serves both as the indexer's default and as the value then assigned to the
        /// returned property.
        /// </summary>
        public static void SetExtendedProperty(Table table, ExtendedPropertyEnum extendedProperty, object Value, bool createIfMissing)
        {
            table.ExtendedProperties[GetExtendedPropertyName(extendedProperty), Value, createIfMissing].Value = Value;
        }
        /// <summary>
        /// Same pattern as the table overload, applied to a column.
        /// </summary>
        public static void SetExtendedProperty(Column column, ExtendedPropertyEnum extendedProperty, object Value, bool createIfMissing)
        {
            column.ExtendedProperties[GetExtendedPropertyName(extendedProperty), Value, createIfMissing].Value = Value;
        }
		/// <summary>
		/// Same pattern, applied to a stored procedure.
		/// </summary>
		public static void SetExtendedProperty(StoredProcedure storedProcedure, ExtendedPropertyEnum extendedProperty, object Value, bool createIfMissing)
        {
            storedProcedure.ExtendedProperties[GetExtendedPropertyName(extendedProperty), Value, createIfMissing].Value = Value;
        }
        /// <summary>
        /// Same pattern, applied to a parameter. No return value check is made here, unlike the
        /// parameter getter.
        /// </summary>
        public static void SetExtendedProperty(Parameter parameter, ExtendedPropertyEnum extendedProperty, object Value, bool createIfMissing)
        {
            parameter.ExtendedProperties[GetExtendedPropertyName(extendedProperty), Value, createIfMissing].Value = Value;
        }
        #endregion
        
        #region Copy Images used in the Log
        /// <summary>
        /// Copies the bitmap named after the object kind, for example WebDataGrid.bmp, from the
        /// Images folder under the host's base directory to an Images folder under the source's
        /// base directory. An existing target file is left untouched, so repeated generation copies
        /// each image at most once. A missing source bitmap makes File.Copy throw.
        /// </summary>
        public static void CopyImages(Source source, CommonClass.WindowsWebObject windowsWebObject)
		{
			//remaining images per windows/web object
			string olymarsImagePath = Path.Combine(source.OlymarsBaseDirectory, "Images");
			// The target folder is created before any path is combined with the file name, so the
			// copy below has a directory to write into.
			string localImagePath = Path.Combine(source.BaseDirectory, "Images");

			if(!Directory.Exists(localImagePath))
				Directory.CreateDirectory(localImagePath);

			olymarsImagePath = Path.Combine(olymarsImagePath, string.Format("{0}.bmp", windowsWebObject.ToString()));
			localImagePath = Path.Combine(localImagePath, string.Format("{0}.bmp", windowsWebObject.ToString()));

			if(!File.Exists(localImagePath))
				File.Copy(olymarsImagePath, localImagePath);

		}

		#endregion
        
		#region GetProperName()
		/// <summary>
		/// Replace not proper tsql name
		/// </summary>
		/// <param name="ObjectName">Name converted into a proper name</param>
		/// <returns>proper Name</returns>
		public static string GetSPProperName(string ObjectName)
		{
			// Removes spaces only, unlike GetProperName, which also drops dots, hyphens, @, # and
			// $. For example, Order Details gives OrderDetails.
			ObjectName = ObjectName.Replace(" ", "");

			return ObjectName;
		}

		/// <summary>
		/// Replace not proper cs name
		/// </summary>
		/// <param name="ObjectName">Name to be converted into a proper cs name</param>
		/// <param name="CheckForReservedName">Check for 1) Invalid charcters 2) the name given is one of reserved keywards</param>
		/// <returns>proper Name</returns>
		public static string GetProperName(string ObjectName, bool CheckForReservedName)
		{
			// With the check, the cleaned name is also escaped when it is a listed C# keyword, so
			// class gives @class. Without it only characters are removed, and class stays class.
			// Class names built here pass true; member names and names embedded in templates pass
			// false.
			if(CheckForReservedName)
				return CommonClass.CSValidName(ObjectName);
			else
			{
				ObjectName = CommonClass.ReplaceInvalidChars(ObjectName);
				return ObjectName;
			}
		}
        
		/// <summary>
		/// Replace and invalid charcters
		/// </summary>
		/// <param name="Value">Replace invalid charcters</param>
		/// <returns>Valid Syntax</returns>
		internal static string ReplaceInvalidChars(string Value)
		{
			// Removes, rather than replaces, each space, dot, hyphen, @, # and $. Other
			// characters, such as brackets or a leading digit, pass through. Example:
			// @Order-Total.2 gives OrderTotal2.
			StringBuilder objValue = new StringBuilder(Value);
			objValue = objValue.Replace(" ", "");
			objValue = objValue.Replace(".", "");
			objValue = objValue.Replace("-", "");
			objValue = objValue.Replace("@", "");
			objValue = objValue.Replace("#", "");
			objValue = objValue.Replace("$", "");
            
			return objValue.ToString();
		}

		/// <summary>
		/// Returns the ValidSyntax of existing name
		/// </summary>
		/// <param name="Value"> Make it valid Cs name</param>
		/// <returns>Valid CsName</returns>
		internal static string CSValidName(string Value)
		{
			// Characters are removed before the keyword test, so in.t becomes int and is then
			// escaped as @int.
			Value = CommonClass.ReplaceInvalidChars(Value);
			// The keyword table is built on first use and kept for the life of the process.
			if(ReservedKeyWordsDictionary == null)
				FillDictionary();

			// ContainsValue scans the values, which equal the keys. The comparison is
			// case-sensitive, so Class is not escaped.
			if(CommonClass.ReservedKeyWordsDictionary.ContainsValue(Value))
			{
				StringBuilder retValue = new StringBuilder("@");
				retValue.Append(Value);
				return retValue.ToString();
			}
			return Value;
		}
		/// <summary>
		/// Filling the Dictionary
		/// </summary>
		internal static void FillDictionary()
		{
			// Replaces any earlier table with a fresh one holding a fixed list of C# keywords.
			// Words not in the list, such as value or get, are never escaped.
			ReservedKeyWordsDictionary = new Hashtable();

			ReservedKeyWordsDictionary.Add("abstract", "abstract");
			ReservedKeyWordsDictionary.Add("as", "as");
			ReservedKeyWordsDictionary.Add("base", "base");
			ReservedKeyWordsDictionary.Add("bool", "bool");
			ReservedKeyWordsDictionary.Add("break", "break");
			ReservedKeyWordsDictionary.Add("byte", "byte");
			ReservedKeyWordsDictionary.Add("case", "case");
			ReservedKeyWordsDictionary.Add("catch", "catch");
			ReservedKeyWordsDictionary.Add("char", "char");
			ReservedKeyWordsDictionary.Add("checked", "checked");
			ReservedKeyWordsDictionary.Add("class", "class");
			ReservedKeyWordsDictionary.Add("const", "const");
			ReservedKeyWordsDictionary.Add("continue", "continue");
			ReservedKeyWordsDictionary.Add("decimal", "decimal");
			ReservedKeyWordsDictionary.Add("default", "default");
			ReservedKeyWordsDictionary.Add("delegate", "delegate");
			ReservedKeyWordsDictionary.Add("do", "do");
			ReservedKeyWordsDictionary.Add("double", "double");
			ReservedKeyWordsDictionary.Add("else", "else");
			ReservedKeyWordsDictionary.Add("enum", "enum");
			ReservedKeyWordsDictionary.Add("event", "event");
			ReservedKeyWordsDictionary.Add("explicit", "explicit");
			ReservedKeyWordsDictionary.Add("extern", "extern");
			ReservedKeyWordsDictionary.Add("false", "false");
			ReservedKeyWordsDictionary.Add("finally", "finally");
			ReservedKeyWordsDictionary.Add("fixed", "fixed");
			ReservedKeyWordsDictionary.Add("float", "float");
			ReservedKeyWordsDictionary.Add("for", "for");
			ReservedKeyWordsDictionary.Add("foreach", "foreach");
			ReservedKeyWordsDictionary.Add("goto", "goto");
			ReservedKeyWordsDictionary.Add("if", "if");
			ReservedKeyWordsDictionary.Add("implicit", "implicit");
			ReservedKeyWordsDictionary.Add("in", "in");
			ReservedKeyWordsDictionary.Add("int", "int");
			ReservedKeyWordsDictionary.Add("interface", "interface");
			ReservedKeyWordsDictionary.Add("internal", "internal");
			ReservedKeyWordsDictionary.Add("is", "is");
			ReservedKeyWordsDictionary.Add("lock", "lock");
			ReservedKeyWordsDictionary.Add("long", "long");
			ReservedKeyWordsDictionary.Add("namespace", "namespace");
			ReservedKeyWordsDictionary.Add("new", "new");
			ReservedKeyWordsDictionary.Add("null", "null");
			ReservedKeyWordsDictionary.Add("object", "object");
			ReservedKeyWordsDictionary.Add("operator", "operator");
			ReservedKeyWordsDictionary.Add("out", "out");
			ReservedKeyWordsDictionary.Add("override", "override");
			ReservedKeyWordsDictionary.Add("params", "params");
			ReservedKeyWordsDictionary.Add("private", "private");
			ReservedKeyWordsDictionary.Add("protected", "protected");
			ReservedKeyWordsDictionary.Add("public", "public");
			ReservedKeyWordsDictionary.Add("readonly", "readonly");
			ReservedKeyWordsDictionary.Add("ref", "ref");
			ReservedKeyWordsDictionary.Add("return", "return");
			ReservedKeyWordsDictionary.Add("sbyte", "sbyte");
			ReservedKeyWordsDictionary.Add("sealed", "sealed");
			ReservedKeyWordsDictionary.Add("short", "short");
			ReservedKeyWordsDictionary.Add("sizeof", "sizeof");
			ReservedKeyWordsDictionary.Add("stackalloc", "stackalloc");
			ReservedKeyWordsDictionary.Add("static", "static");
			ReservedKeyWordsDictionary.Add("string", "string");
			ReservedKeyWordsDictionary.Add("struct", "struct");
			ReservedKeyWordsDictionary.Add("switch", "switch");
			ReservedKeyWordsDictionary.Add("this", "this");
			ReservedKeyWordsDictionary.Add("throw", "throw");
			ReservedKeyWordsDictionary.Add("true", "true");
			ReservedKeyWordsDictionary.Add("try", "try");
			ReservedKeyWordsDictionary.Add("typeof", "typeof");
			ReservedKeyWordsDictionary.Add("uint", "uint");
			ReservedKeyWordsDictionary.Add("ulong", "ulong");
			ReservedKeyWordsDictionary.Add("unchecked", "unchecked");
			ReservedKeyWordsDictionary.Add("unsafe", "unsafe");
			ReservedKeyWordsDictionary.Add("ushort", "ushort");
			ReservedKeyWordsDictionary.Add("using", "using");
			ReservedKeyWordsDictionary.Add("virtual", "virtual");
			ReservedKeyWordsDictionary.Add("void", "void");
			ReservedKeyWordsDictionary.Add("while", "while");
		}

        #endregion

        #region Namespaces header
        /// <summary>
        /// The chooser dialog appears only outside batch mode; in batch mode the chooser's elements
        /// after Initialize are used directly. The elements are read before Dispose. All seven
        /// namespace properties are then written, and the requested key is looked up afterwards, so
        /// a key outside those seven yields null.
        /// </summary>
        internal static ExtendedProperty InitializeNamespacesName(Application Application, Source source, string NamespaceRequested)
		{
			frmNamespacesChooser namespacesChooser = new frmNamespacesChooser();
			namespacesChooser.Initialize(Application);

			if(!source.BatchMode)
				namespacesChooser.ShowDialog();

			NamespaceElements namespaceElements = namespacesChooser.namespaceElements;
			// Disposed only after namespaceElements has been read, so the values survive the form.
			namespacesChooser.Dispose();

			UpdateNamespace(Application, namespaceElements);

			return Application.ExtendedProperties[NamespaceRequested];
		}
        
		internal static void UpdateNamespace(Application Application, NamespaceElements NamespaceElements)
		{
			// Writes every namespace key at once, so asking for one namespace also overwrites the
			// other six with the chooser's values.
			UpdateProperty(Application, "Olymars/DataClassesNamespaceName", NamespaceElements.DataClasses);
			UpdateProperty(Application, "Olymars/AbstractsNamespaceName", NamespaceElements.Abstracts);
			UpdateProperty(Application, "Olymars/SqlDataAdaptersNamespaceName", NamespaceElements.SqlDataAdapters);
			UpdateProperty(Application, "Olymars/WindowsNamespaceName", NamespaceElements.Windows);
			UpdateProperty(Application, "Olymars/WebNamespaceName", NamespaceElements.Web);
			UpdateProperty(Application, "Olymars/BusinessComponentsNamespaceName", NamespaceElements.BusinessComponents);
			UpdateProperty(Application, "Olymars/XmlWebServicesNamespaceName", NamespaceElements.XmlWebServices);
		}
		static void UpdateProperty(Application Application, string Property, string Value)
		{
			// Adds the property when it is absent and otherwise overwrites its value, so a second
			// call never adds a duplicate.
			if(Application.ExtendedProperties[Property] == null)
				Application.ExtendedProperties.Add(Property, Value);
			else
				Application.ExtendedProperties[Property].Value = Value;
		}
		/// <summary>
		/// The chooser runs the first time any namespace key is missing. After that all seven keys
		/// exist, so later lookups read directly. If the key is still missing, a marker string is
		/// returned instead of throwing, and callers that build full names append it as it is.
		/// </summary>
		public static string GetNamespaceName(Application Application, Source source, string Namespace)
		{
			ExtendedProperty property = Application.ExtendedProperties[Namespace];
			if(property == null)
			{
				InitializeNamespacesName(Application, source, Namespace);
				property = Application.ExtendedProperties[Namespace];
			}
			
			if(property == null)
				return "ERROR-ERROR-ERROR";

			return property.Value.ToString();
		}
		#endregion

        #region EncodeStringForXml()
        /// <summary>
        /// Line breaks become &lt;br&gt; before encoding, so the tag itself is encoded: a, CR LF, b
        /// becomes a&amp;lt;br&amp;gt;b. Only CR LF pairs are replaced; a lone LF stays a newline.
        /// Content must not be null.
        /// </summary>
        public static string EncodeStringForXml(string Content)
		{
			// first replace the carriage returns by <br>
			Content = Content.Replace("\r\n", "<br>");
			// then encode for XML
			return HttpUtility.HtmlEncode(Content);
		}
		#endregion

		#region SqlBaseType/SqlBaseFullType
		/// <summary>
		/// For a user-defined type, the underlying system type is returned instead of the alias
		/// name.
		/// </summary>
		public static string GetBaseType(Column Column)
		{		
			if (Column.SqlTypeIsUserDefined)
				return Column.SqlBaseType;
			else
			    return Column.SqlType;
		}
		/// <summary>
		/// Same choice for parameters declared with a user-defined type.
		/// </summary>
		public static string GetBaseType(Parameter Parameter)
		{		
			if (Parameter.SqlTypeIsUserDefined)
				return Parameter.SqlBaseType;
			else
			    return Parameter.SqlType;
		}

		/// <summary>
		/// Same choice, but using the full type text the scan reports for the column.
		/// </summary>
		public static string GetFullBaseType(Column Column)
		{		
			if (Column.SqlTypeIsUserDefined)
				return Column.SqlBaseFullType;
			else
			    return Column.SqlFullType;
		}
		public static string GetFullBaseType(Parameter Parameter)
		{		
			if (Parameter.SqlTypeIsUserDefined)
				return Parameter.SqlBaseFullType;
			else
			    return Parameter.SqlFullType;
		}
		#endregion

		#region CSComment()
		/// <summary>
		/// Writes a block comment header into the response. It contains the intro line chosen by
		/// ObjectType, the version, generation time, developer alias, template date and revision,
		/// then the SQL Server version, the server, the database name in brackets, and a fixed
		/// disclaimer. ObjectType reaches GetString as text; the intro case knows 0 for T-SQL, 1
		/// for C# and 2 for documentation, and any other number gives an empty intro line.
		/// </summary>
		public static void CSComment(Application Application, Response Response, Source Source, int ObjectType, string Language, string DeveloperAlias)
		{
			Response.WriteLine("/*");
			Response.WriteLine(GetString( 11, Language, ObjectType.ToString() ));
			Response.WriteLine(string.Empty);
			Response.WriteLine("\t\tSQL Server Centric .NET Code Generator");
			Response.Write("\t\t\tv ");
			Response.WriteLine(Application.OlymarsVersion.ToString());
			Response.WriteLine(string.Empty);
			// DateTime.Now makes each run's header differ, even when nothing else changed.
			Response.Write("\t\t\t");Response.Write(GetString( 12, Language )); Response.Write(": ");Response.WriteLine(System.DateTime.Now.ToString());
			Response.Write("\t\t\t");Response.Write(GetString( 13, Language )); Response.Write(": ");Response.WriteLine(DeveloperAlias);
			Response.Write("\t\t\t");Response.Write(GetString( 14, Language )); Response.Write(": ");Response.WriteLine(Source.LastUpdated.ToString());
			Response.Write("\t\t\t");Response.Write(GetString( 15, Language )); Response.Write(": ");Response.WriteLine(Source.Revision.ToString());
			Response.WriteLine(string.Empty);
			Response.Write("\t\t\t");Response.Write(GetString( 18, Language )); Response.Write(": ");Response.WriteLine(Application.SqlServerVersion);
			Response.Write("\t\t\t");Response.Write(GetString( 16, Language )); Response.Write(": ");Response.WriteLine(Application.Server);
			// The database name is wrapped in brackets as written, without cleaning.
			Response.Write("\t\t\t");Response.Write(GetString( 17, Language )); Response.Write(": [");Response.Write(Application.Database);Response.WriteLine("]");
			Response.WriteLine(string.Empty);
			Response.WriteLine("\tWARNING: This source is provided \"AS IS\" without warranty of any kind.");
			Response.WriteLine("\tThe author disclaims all warranties, either express or implied, including");
			Response.WriteLine("\tthe warranties of merchantability and fitness for a particular purpose.");
			Response.WriteLine("\tIn no event shall the author or its suppliers be liable for any damages");
			Response.WriteLine("\twhatsoever including direct, indirect, incidental, consequential, loss of");
			Response.WriteLine("\tbusiness profits or special damages, even if the author or its suppliers");
			Response.WriteLine("\thave been advised of the possibility of such damages.");
			Response.WriteLine("*/");
			Response.WriteLine(string.Empty);
		}
		#endregion

		#region GetString
		/// <summary>
		/// Looks up a message by number. Language French selects the French text, and any other
		/// value selects English. Numbers outside 1 to 18 give an empty string. ReplaceOutput then
		/// fills the placeholders %1, %2 from Args; for example, GetString(2, English, Orders,
		/// OrderID) gives -- for [Orders].[OrderID] column.
		/// </summary>
		public static string GetString(int Index, string Language, params string[] Args)
		{
			string Output = string.Empty;
			switch(Index)
			{
				case 1: // [BC-1]insert
                    switch(Language)
					{
						case "French":
							Output = "-- Insère un nouvel enregistrement dans la table [%1]";
							break;
						default:
							Output = "-- Inserts a new record in [%1] table";
							break;
					}
					break;
				case 2: // [BC-2]column
					switch(Language)
					{
						case "French":
							Output = " -- pour la colonne [%1].[%2]";
							break;
						default:
							Output = " -- for [%1].[%2] column";
							break;
					}
					break;
				case 3: // [BC-3]update
					switch(Language)
					{
						case "French":
							Output = "-- Met à jour un enregistrement existant de la table [%1]";
							break;
						default:
							Output = "-- Update an existing record in [%1] table";
							break;
					}
					break;
				case 4: // [BC-4]delete
					switch(Language)
					{
						case "French":
							Output = "-- Supprime un enregistrement de la table [%1]";
							break;
						default:
							Output = "-- Delete a specific record from table [%1]";
							break;
					}
					break;
				case 5: // [BC-5]returns
					switch(Language)
					{
						case "French":
							Output = "-- Retourne le nombre d'enregistrements supprimés";
							break;
						default:
							Output = "-- Returns the number of deleted records";
							break;
					}
					break;
				case 6: // [BC-6]select
					switch(Language)
					{
						case "French":
							Output = "-- Renvoit des enregistrements de la table [%1] en fonction des paramètres d'entrée fournis.";
							break;
						default:
							Output = "-- Retrieve specific records from the [%1] table depending on the input parameters you supply.";
							break;
					}
					break;
				case 7: // [BC-7]selected
					switch(Language)
					{
						case "French":
							Output = "-- Retourne le nombre d'enregistrements trouvés";
							break;
						default:
							Output = "-- Returns the number of records found";
							break;
					}
					break;
				case 8: // [BC-8]xml
					switch(Language)
					{
						case "French":
							Output = "-- Indique si l'on veut récupérer du XML au lieu d'un ResultSet classique (@ReturnXML = 1 pour récupérer du XML)";
							break;
						default:
							Output = "-- Indicates if we want to get back XML content instead of normal resultset (@ReturnXML = 1 to get XML back)";
							break;
					}
					break;
				case 9: // [BC-9]joined
					switch(Language)
					{
						case "French":
							Output = "Renvoit des enregistrements de la table [%1], ainsi que de toutes ses tables étrangères, en fonction des paramètres d'entrée fournis:";
							break;
						default:
							Output = "Retrieve specific records from the [%1] table, as well as all its foreign tables, depending on the input parameters you supply:";
							break;
					}
					break;
				case 10: // [BC-10]x
					switch(Language)
					{
						case "French":
							Output = "-- ATTENTION: L'exécution de cette procédure stockée détruit tous les enregistrements de la base de données";
							break;
						default:
							Output = "-- WARNING: The execution of this stored procedure deletes the WHOLE database content";
							break;
					}
					break;
                case 11: // [BC-11]intro
					switch(Language)
					{
						case "French":
							// The intro text depends on Args[0], so case 11 needs at least one
							// argument. A value other than 0, 1 or 2 leaves the output empty.
							switch(Args[0])
							{
								case "0":
									Output = "\tCe code T-SQL a été généré automatiquement en utilisant:";
									break;
								case "1":
									Output = "\tCe source code C# a été généré automatiquement en utilisant:";
									break;
								case "2":
									Output = "\tCette documentation a été générée automatiquement en utilisant:";
									break;
							}
							break;
						default:
							// The English branch uses the same Args[0] choice as the French one.
							switch(Args[0])
							{
								case "0":
									Output = "\tThis T-SQL code was automatically generated using:";
									break;
								case "1":
									Output = "\tThis C# source code was automatically generated using:";
									break;
								case "2":
									Output = "\tThis documentation was automatically generated using:";
									break;
							}
							break;
					}
					break;
                case 12: // [BC-12]generateDate
					switch(Language)
					{
						case "French":
							Output = "Date de la génération";
							break;
						default:
							Output = "Generation Date";
							break;
					}
					break;
				case 13: // [BC-13]uname
					switch(Language)
					{
						case "French":
							Output = "Nom du développeur";
							break;
						default:
							Output = "Generator name";
							break;
					}
					break;
				case 14: // [BC-14]source
					switch(Language)
					{
						case "French":
							Output = "Date de dernière mise à jour du modèle";
							break;
						default:
							Output = "Template last update";
							break;
					}
					break;
				case 15: // [BC-15]revision
					switch(Language)
					{
						case "French":
							Output = "Numéro de révision du modèle";
							break;
						default:
							Output = "Template revision";
							break;
					}
					break;
				case 16: // [BC-16]server
					switch(Language)
					{
						case "French":
							Output = "Nom du serveur";
							break;
						default:
							Output = "Server";
							break;
					}
					break;
				case 17: // [BC-17]database
					switch(Language)
					{
						case "French":
							Output = "Base de données";
							break;
						default:
							Output = "Database";
							break;
					}
					break;
				case 18: // [BC-18]sqlversion
					switch(Language)
					{
						case "French":
							Output = "Version SQL Server";
							break;
						default:
							Output = "SQL Server version";
							break;
					}
					break;
			}
			// Each case only sets Output; placeholders are filled in one place here.
			return ReplaceOutput(Output, Args);
		}
		/// <summary>
		/// Replaces %1 with Args[0], %2 with Args[1], and so on. Extra arguments have no effect,
		/// and a placeholder without an argument stays in the text. In the intro case, Args[0] is
		/// passed here too, but that text has no %1.
		/// </summary>
		private static string ReplaceOutput(string Output, params string[] Args)
		{
			if (Args != null)
			{
				for (int i =  1; i <= Args.Length; i++)
					Output = Output.Replace("%" + i.ToString(), Args[i-1]);
			}
			return Output;
		}
		#endregion

		#region GetSqlObjectName()
		/// <summary>
		/// Builds names from the raw table name, not the cleaned one, so a table Order Details
		/// gives spI_Order Details. Brackets wraps the result as [spI_Order Details], the T-SQL
		/// quoting such names need. SpNone gives an empty name, or [] with brackets.
		/// </summary>
		public static string GetSqlObjectName(Table table, SqlObjectType sqlObjectType, bool Brackets)
		{
			StringBuilder ObjectName = new StringBuilder();
			if(Brackets)
				ObjectName.Append("[");

			switch(sqlObjectType)
			{
				case SqlObjectType.SpNone:
					break;
				case SqlObjectType.SpInsert:
					ObjectName.Append("spI_");
					ObjectName.Append(table.Name);
					break;
				case SqlObjectType.SpUpdate:
					ObjectName.Append("spU_");
					ObjectName.Append(table.Name);
					break;
				case SqlObjectType.SpDelete:
					ObjectName.Append("spD_");
					ObjectName.Append(table.Name);
					break;
				// Function names have no underscore after fn: Orders gives fnOrders,
				// fnOrders_Display, fnOrders_Full and fnOrders_SelectDisplay.
				case SqlObjectType.FnSelect:
					ObjectName.Append("fn");
					ObjectName.Append(table.Name);
					break;
				case SqlObjectType.SpSelect:
					ObjectName.Append("spS_");
					ObjectName.Append(table.Name);
					break;
				case SqlObjectType.FnDisplay:
					ObjectName.Append("fn");
					ObjectName.Append(table.Name);
					ObjectName.Append("_Display");
					break;
				case SqlObjectType.SpDisplay:
					ObjectName.Append("spS_");
					ObjectName.Append(table.Name);
					ObjectName.Append("_Display");
					break;
				case SqlObjectType.FnFull:
					ObjectName.Append("fn");
					ObjectName.Append(table.Name);
					ObjectName.Append("_Full");
					break;
				case SqlObjectType.SpFull:
					ObjectName.Append("spS_");
					ObjectName.Append(table.Name);
					ObjectName.Append("_Full");
					break;
				case SqlObjectType.FnSelectDisplay:
					ObjectName.Append("fn");
					ObjectName.Append(table.Name);
					ObjectName.Append("_SelectDisplay");
					break;
				case SqlObjectType.SpSelectDisplay:
					ObjectName.Append("spS_");
					ObjectName.Append(table.Name);
					ObjectName.Append("_SelectDisplay");
					break;
				case SqlObjectType.SpRebuildIndexes:
					// These two names ignore the table argument.
					ObjectName.Append("spX_xRebuildIndexes");
					break;
				case SqlObjectType.SpDeleteDatabase:
					ObjectName.Append("spD_xDeleteDatabase");
					break;
				default:
					// Reached by EditableDataGrid and TreeView, which have no naming rule here.
					ObjectName.Append("ERROR_ERROR");
					break;
			}

			if(Brackets)
				ObjectName.Append("]");

			return ObjectName.ToString();
		}
		#endregion

		#region DataClasses Names
		/// <summary>
		/// Full names read the data classes namespace, which may open the namespace chooser the
		/// first time. For example, namespace Sales.Data and procedure spI_Orders give
		/// Sales.Data.StoredProcedures.spI_Orders. The procedure name is cleaned and
		/// keyword-escaped.
		/// </summary>
		public static string GetDataClassStoredProcedureName(Application Application, Source source, StoredProcedure storedProcedure, bool FullName)
		{
			StringBuilder ObjectName = new StringBuilder();

			if(FullName)
			{
				ObjectName.Append(GetNamespaceName(Application, source, "Olymars/DataClassesNamespaceName"));
				ObjectName.Append(".StoredProcedures.");
			}
			ObjectName.Append(GetProperName(storedProcedure.Name, true));

			return ObjectName.ToString();
		}
		/// <summary>
		/// Same as the stored procedure class name, but under the Parameters sub-namespace, so both
		/// classes share the cleaned procedure name.
		/// </summary>
		public static string GetDataClassParameterName(Application Application, Source source, StoredProcedure storedProcedure, bool FullName)
		{
			StringBuilder ObjectName = new StringBuilder();

			if(FullName)
			{
				ObjectName.Append(GetNamespaceName(Application, source, "Olymars/DataClassesNamespaceName"));
				ObjectName.Append(".Parameters.");
			}
			ObjectName.Append(GetProperName(storedProcedure.Name, true));

			return ObjectName.ToString();
		}
		#endregion
        
		#region Abstract Classes Names
		/// <summary>
		/// The prefix is added before cleaning, so the keyword check sees Abstract_ plus the table
		/// name; Order Details gives Abstract_OrderDetails.
		/// </summary>
		public static string GetAbstractClassName(Application Application, Source source, Table table, bool FullName)
		{
			StringBuilder PlainObjectName = new StringBuilder();
			StringBuilder ObjectName = new StringBuilder();
			if(FullName)
			{
				ObjectName.Append(GetNamespaceName(Application, source, "Olymars/AbstractsNamespaceName"));
				ObjectName.Append(".");
			}
			PlainObjectName.Append("Abstract_");
			PlainObjectName.Append(table.Name);
			ObjectName.Append(GetProperName(PlainObjectName.ToString(), true));
			
			return ObjectName.ToString();
		}
		#endregion

		#region Parameters Names
		public static string GetParameterName(Parameter parameter)
		{
			StringBuilder ParameterName = new StringBuilder();
			ParameterName.Append("Param_");
			ParameterName.Append(GetProperName(parameter.Name.Substring(1), false));
			return ParameterName.ToString();
		}

		/// <summary>
		/// Column names are not shortened, so OrderID gives Param_OrderID.
		/// </summary>
		public static string GetParameterName(Column column)
		{
			StringBuilder ParameterName = new StringBuilder();
			ParameterName.Append("Param_");
			ParameterName.Append(GetProperName(column.Name, false));
			return ParameterName.ToString();
		}
		/// <summary>
		/// Price gives ConsiderNull_Price, the form the parameter description lookup compares
		/// against after removing the @.
		/// </summary>
		public static string GetSPConsiderNullParameterName(Column column)
		{
			StringBuilder ParameterName = new StringBuilder();
			ParameterName.Append("ConsiderNull_");
			ParameterName.Append(GetProperName(column.Name, false));
			return ParameterName.ToString();
		}
		/// <summary>
		/// Price gives Param_ConsiderNull_Price.
		/// </summary>
		public static string GetConsiderNullParameterName(Column column)
		{
			StringBuilder ParameterName = new StringBuilder();
			ParameterName.Append("Param_");
			ParameterName.Append(GetSPConsiderNullParameterName(column));
			return ParameterName.ToString();
		}
		#endregion

		#region SqlDataAdapters Names
		/// <summary>
		/// Same scheme as the abstract class name: SqlDataAdapter_ is prefixed before cleaning and
		/// escaping, so Order Details gives SqlDataAdapter_OrderDetails.
		/// </summary>
		public static string GetSqlDataAdapterClassName(Application Application, Source source, Table table, bool FullName)
		{
			StringBuilder PlainObjectName = new StringBuilder();
			StringBuilder ObjectName = new StringBuilder();
			if(FullName)
			{
				ObjectName.Append(GetNamespaceName(Application, source, "Olymars/SqlDataAdaptersNamespaceName"));
				ObjectName.Append(".");
			}
			PlainObjectName.Append("SqlDataAdapter_");
			PlainObjectName.Append(table.Name);
			ObjectName.Append(GetProperName(PlainObjectName.ToString(), true));
			
			return ObjectName.ToString();
		}
		#endregion

		#region Helpers
		/// <summary>
		/// For a given Table, check if its columns are the primary keys, or the primary keys
		/// and the foreign keys
		/// </summary>
		/// <param name="table"></param>
		/// <param name="columnsTableFlag"></param>
		/// <returns></returns>
		public static bool GetColumnsTableStatus(Table table, ColumnsTableFlag columnsTableFlag) 
		{
			// Returns false at the first column that breaks the chosen rule and true otherwise, so
			// a table with no columns gives true. Example: columns OrderID (key) and CustomerID
			// (foreign key) give false for OnlyPrimaryKeys and true for
			// OnlyPrimaryKeysAndForeignKeys.
			foreach(Column column in table.Columns)
			{
				if(columnsTableFlag == ColumnsTableFlag.OnlyPrimaryKeys && !column.IsPrimaryKey)
					return false;
						
				if(columnsTableFlag == ColumnsTableFlag.OnlyPrimaryKeysAndForeignKeys && 
					!column.IsPrimaryKey && 
					!column.IsForeignKey)
					return false;
			}
					
			return true;
		}
				
		/// <summary>
		/// Find Related table to the SP
		/// </summary>
		/// <param name="Application"></param>
		/// <param name="storedProcedure"></param>
		/// <param name="type"></param>
		/// <returns></returns>
		public static Table FindRelatedTable(Application Application, StoredProcedure storedProcedure, ref SqlObjectType type)
		{
			// Builds each candidate name for each table and compares it exactly with the procedure
			// name: case-sensitive, without brackets. The first match, in table order and then
			// test order, wins and sets type. Full and SelectDisplay match only tables that have
			// foreign keys. With no match, or no tables, it returns null and type stays SpNone, so
			// callers check type before using the table.
			type = SqlObjectType.SpNone;
			foreach(Table tmptable in Application.Tables)
			{
				if(GetSqlObjectName(tmptable, SqlObjectType.SpInsert, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpInsert;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpUpdate, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpUpdate;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpDelete, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpDelete;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpSelect, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpSelect;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpDisplay, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpDisplay;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpFull, false) == storedProcedure.Name && tmptable.HasForeignKey)
				{
					type = SqlObjectType.SpFull;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpSelectDisplay, false) == storedProcedure.Name && tmptable.HasForeignKey)
				{
					type = SqlObjectType.SpSelectDisplay;
					return tmptable;
				}
				// The database-wide names do not depend on the table, so they match on the first
				// table visited, and that table is returned.
				if(GetSqlObjectName(tmptable, SqlObjectType.SpRebuildIndexes, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpRebuildIndexes;
					return tmptable;
				}
				if(GetSqlObjectName(tmptable, SqlObjectType.SpDeleteDatabase, false) == storedProcedure.Name)
				{
					type = SqlObjectType.SpDeleteDatabase;
					return tmptable;
				}
			}
			return null; 
		}
		#endregion

		#region Windows & Web objects Names
		/// <summary>
		/// Builds a prefix plus the cleaned table name. With FullName, the Windows or Web namespace
		/// and a sub-namespace come first; table Order Details gives
		/// Sales.Windows.Forms.WinForm_OrderDetails when the Windows namespace is Sales.Windows.
		/// Kinds without a case, such as the editable grid and tree view members, get only the
		/// cleaned table name. Reading a namespace may open the chooser the first time.
		/// </summary>
		public static string GetWindowsWebStandardObjectName(Application Application, Source source, Table table, CommonClass.WindowsWebObject type, bool FullName)
		{
			StringBuilder ObjectName = new StringBuilder();
			switch(type)
			{
				case CommonClass.WindowsWebObject.WinForm:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("Forms.");
					}
					ObjectName.Append("WinForm_");
					break;
				case CommonClass.WindowsWebObject.WinListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ListBoxes.");
					}
					ObjectName.Append("WinListBox_");
					break;
				case CommonClass.WindowsWebObject.WinComboBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ComboBoxes.");
					}
					ObjectName.Append("WinComboBox_");
					break;
				case CommonClass.WindowsWebObject.WinCheckedListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("CheckedListBoxes.");
					}
					ObjectName.Append("WinCheckedListBox_");
					break;
				case CommonClass.WindowsWebObject.WinDataGrid:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataGrids.");
					}
					ObjectName.Append("WinDataGrid_");
					break;
				case CommonClass.WindowsWebObject.WebForm:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("Forms.");
					}
					ObjectName.Append("WebForm_");
					break;
				// WebFormList shares the Forms sub-namespace with WebForm; only the prefix
				// differs.
				case CommonClass.WindowsWebObject.WebFormList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("Forms.");
					}
					ObjectName.Append("WebFormList_");
					break;
				case CommonClass.WindowsWebObject.WebCheckBoxList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("CheckBoxLists.");
					}
					ObjectName.Append("WebCheckBoxList_");
					break;
				case CommonClass.WindowsWebObject.WebDataGrid:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataGrids.");
					}
					ObjectName.Append("WebDataGrid_");
					break;
				case CommonClass.WindowsWebObject.WebDataList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataLists.");
					}
					ObjectName.Append("WebDataList_");
					break;
				case CommonClass.WindowsWebObject.WebDropDownList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DropDownLists.");
					}
					ObjectName.Append("WebDropDownList_");
					break;
				case CommonClass.WindowsWebObject.WebListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ListBoxes.");
					}
					ObjectName.Append("WebListBox_");
					break;
				case CommonClass.WindowsWebObject.WebRepeater:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("Repeaters.");
					}
					ObjectName.Append("WebRepeater_");
					break;
			}
			ObjectName.Append(GetProperName(table.Name, false));
			return ObjectName.ToString();
		}
        
		/// <summary>
		/// Same scheme for controls bound to a stored procedure, with Custom_ in the prefix; for
		/// example WebDataGridCustom_spS_Orders. Form kinds have no case here and yield only the
		/// cleaned procedure name.
		/// </summary>
		public static string GetWindowsWebCustomObjectName(Application Application, Source source, StoredProcedure storedProcedure, CommonClass.WindowsWebObject type, bool FullName)
		{
			StringBuilder ObjectName = new StringBuilder();
			switch(type)
			{
				case CommonClass.WindowsWebObject.WinListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ListBoxes.");
					}
					ObjectName.Append("WinListBoxCustom_");
					break;
				case CommonClass.WindowsWebObject.WinComboBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ComboBoxes.");
					}
					ObjectName.Append("WinComboBoxCustom_");
					break;
				case CommonClass.WindowsWebObject.WinCheckedListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("CheckedListBoxes.");
					}
					ObjectName.Append("WinCheckedListBoxCustom_");
					break;
				case CommonClass.WindowsWebObject.WinDataGrid:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WindowsNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataGrids.");
					}
					ObjectName.Append("WinDataGridCustom_");
					break;
				case CommonClass.WindowsWebObject.WebCheckBoxList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("CheckBoxLists.");
					}
					ObjectName.Append("WebCheckBoxListCustom_");
					break;
				case CommonClass.WindowsWebObject.WebDataGrid:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataGrids.");
					}
					ObjectName.Append("WebDataGridCustom_");
					break;
				case CommonClass.WindowsWebObject.WebDataList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DataLists.");
					}
					ObjectName.Append("WebDataListCustom_");
					break;
				case CommonClass.WindowsWebObject.WebDropDownList:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("DropDownLists.");
					}
					ObjectName.Append("WebDropDownListCustom_");
					break;
				case CommonClass.WindowsWebObject.WebListBox:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("ListBoxes.");
					}
					ObjectName.Append("WebListBoxCustom_");
					break;
				case CommonClass.WindowsWebObject.WebRepeater:
					if(FullName)
					{
						ObjectName.Append(GetNamespaceName(Application, source, "Olymars/WebNamespaceName"));
						ObjectName.Append(".");
						ObjectName.Append("Repeaters.");
					}
					ObjectName.Append("WebRepeaterCustom_");
					break;
			}
			ObjectName.Append(GetProperName(storedProcedure.Name, false));
			return ObjectName.ToString();
		}
		#endregion

		#region Generate OlyMarsDebug.ErrorMessage string
		public static string Get_OlyMarsDebug_ErrorMessage(StoredProcedure storedProcedure)
		{
			return Internal_Get_OlyMarsDebug_ErrorMessage(storedProcedure.Name);
		}

		public static string Get_OlyMarsDebug_ErrorMessage(Table table)
		{
			return Internal_Get_OlyMarsDebug_ErrorMessage(table.Name);
		}

		/// <summary>
		/// Returns C# source text, not a message: a System.String.Format call to be emitted into
		/// generated code. In it, {0} is the object name, {1} CurrentRevision, {2} OriginalRevision
		/// and {3} Environment.NewLine. Those two revision identifiers must exist where the text is
		/// inserted. The name is placed between quotes as the first format argument.
		/// </summary>
		private static string Internal_Get_OlyMarsDebug_ErrorMessage(string name)
		{
			StringBuilder resultString = new StringBuilder();

			// The triple-backslash escapes yield backslash-quote inside the emitted literal, so
			// the XML sample keeps its quotes. The text tells the user either to regenerate or to
			// add an appSettings entry set to False.
			resultString.Append("System.String.Format(\"OLYMARS: This code is not in sync anymore with [{0}]. It was generated when [{0}] version was: {2}. Current [{0}] version is: {1}{3}{3}You can either regenerate the code for this class so that it will be based on the new version or edit the configuration file of the class caller application and paste the following code:{3}{3}<?xml version=\\\"1.0\\\" encoding=\\\"utf-8\\\" ?>{3}<configuration>{3}\\t<appSettings>{3}\\t\\t<add key=\\\"OlymarsDebugCheck\\\" value=\\\"False\\\" />{3}\\t</appSettings>{3}</configuration>{3}{3}You will need to reload the caller application if it is a Windows Forms based application.\"");
			resultString.Append(", \"");
			resultString.Append(name);
			resultString.Append("\", CurrentRevision, OriginalRevision, System.Environment.NewLine)");

			return resultString.ToString();
		}
		#endregion
        
		#region Stored Procedure Status Checking
		/// <summary>
		/// A procedure the scanner did not flag as in error is always accepted. One in error is
		/// accepted only when its IgnoreErrorState property holds exactly True. If that property
		/// does not exist, batch mode rejects the procedure. Interactive mode first shows the form
		/// that manages all procedures in error for the application, then reads the property again.
		/// </summary>
		public static bool IsStoredProcedureOK(Application application, Source source, StoredProcedure storedProcedure)
		{
			// These local keys repeat the values of the class constants for the same properties.
			string extendedPropertyIgnore_StoredProcedureError = "Olymars/IgnoreErrorState";
			string extendedPropertyReturnsData = "Olymars/KnownToReturnResultset";
			string extendedPropertyReturnsXml = "Olymars/KnownToReturnXML";

			if (storedProcedure.IsInError)
				if(storedProcedure.ExtendedProperties[extendedPropertyIgnore_StoredProcedureError] == null)
				{
					if(!source.BatchMode)
					{
						frmManageSPsInError frmManageSPsInError = new frmManageSPsInError();

						frmManageSPsInError.LoadThisForm(application, extendedPropertyIgnore_StoredProcedureError, extendedPropertyReturnsData, extendedPropertyReturnsXml);

						frmManageSPsInError.ShowDialog();

						// Read after the dialog closes, so the form's choice for this procedure
						// decides the result.
						return (storedProcedure.ExtendedProperties[extendedPropertyIgnore_StoredProcedureError].Value.ToString() == "True");
					}
					else
						return false;
				}
				else
					return (storedProcedure.ExtendedProperties[extendedPropertyIgnore_StoredProcedureError].Value.ToString() == "True");
			else
				return true;
		}
		#endregion
        
		#region KnowToReturnResultset Extended Property Management
		/// <summary>
		/// True when the scan found resultsets, or when either manual flag, KnownToReturnResultset
		/// or KnownToReturnXML, is exactly True. Each lookup gives the two-argument indexer False
		/// as its default.
		/// </summary>
		public static bool StoredProcedureReturnsData(StoredProcedure storedProcedure)
		{
			return (storedProcedure.ReturnsData || (storedProcedure.ExtendedProperties["Olymars/KnownToReturnResultset", "False"].Value.ToString() == "True")) || (storedProcedure.ExtendedProperties["Olymars/KnownToReturnXML", "False"].Value.ToString() == "True");
		}
        
		/// <summary>
		/// Returns false when no data is expected at all and true when the manual XML flag is set.
		/// Otherwise, for a procedure scanned without error, it returns true if any resultset has
		/// exactly one field whose name starts with XML_, such as a single field XML_Orders. A
		/// procedure in error, or one known to return data only through the manual resultset flag,
		/// gives false.
		/// </summary>
		public static bool StoredProcedureReturnsXML(StoredProcedure storedProcedure)
		{
			if (StoredProcedureReturnsData(storedProcedure) == false)
				return false;
        
			if (storedProcedure.ExtendedProperties["Olymars/KnownToReturnXML", "False"].Value.ToString() == "True")
				return true;

			if (!storedProcedure.IsInError && storedProcedure.ReturnsData)
			{
				foreach(Resultset resultset in storedProcedure.Resultsets)
				{
					if(resultset.Fields.Count == 1 && resultset.Fields[0].Name.StartsWith("XML_"))
						return true;
				}
					
				return false;
			}

			return false;
		}
        
		/// <summary>
		/// Unlike StoredProcedureReturnsData, this ignores the XML flag, so an XML-only procedure
		/// gives false here unless the scan found data.
		/// </summary>
		public static bool StoredProcedureReturnsResultset(StoredProcedure storedProcedure)
		{
			if (storedProcedure.ReturnsData)
				return true;

			return (storedProcedure.ExtendedProperties["Olymars/KnownToReturnResultset", "False"].Value.ToString() == "True");
		}
        #endregion

		#region Get URT Help Page
        // Get the URT Help Page
        public static string GetURTHelp( CommonClass.WindowsWebObject currentObject )
		{
			// Maps each standard control kind to the page for its class in the .NET Framework SDK
			// help collection. WebForm and WebFormList share the page class entry, and any other
			// kind gives an empty string.
			switch ( currentObject )
			{
				case WindowsWebObject.WebCheckBoxList:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsCheckBoxListClassTopic.htm";
				case WindowsWebObject.WebDataGrid:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDataGridClassTopic.htm";
				case WindowsWebObject.WebDataList:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDataListClassTopic.htm";
				case WindowsWebObject.WebDropDownList:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDropDownListClassTopic.htm";
				case WindowsWebObject.WebListBox:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsListBoxClassTopic.htm";
				case WindowsWebObject.WebRepeater:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsRepeaterClassTopic.htm";
				case WindowsWebObject.WebForm:
				case WindowsWebObject.WebFormList:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwebuipageclasstopic.htm";
				case WindowsWebObject.WinCheckedListBox:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsCheckedListBoxClassTopic.htm";
				case WindowsWebObject.WinComboBox:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsComboBoxClassTopic.htm";
				case WindowsWebObject.WinDataGrid:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsDataGridClassTopic.htm";
				case WindowsWebObject.WinListBox:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsListBoxClassTopic.htm";
				case WindowsWebObject.WinForm:
					return "ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwindowsformsformclasstopic.htm";
			}		

			// If the object does not match any case, return nothing
			return "" ;
		}
		#endregion

		#region Get Base Class Path
		/// <summary>
		/// Returns the framework base class for a control kind, with its namespace when fullPath is
		/// set. WebForm gives System.Web.UI.Page, WinForm gives System.Windows.Forms.Form, and
		/// other kinds drop the Win or Web prefix of the member name, so WebDataGrid gives
		/// System.Web.UI.WebControls.DataGrid.
		/// </summary>
		public static string GetBaseClassPath(CommonClass.WindowsWebObject currentObject, bool fullPath)
		{
			StringBuilder output = new StringBuilder();
			if(fullPath)
			{
				switch(currentObject)
				{
					case CommonClass.WindowsWebObject.WebDropDownList:
					case CommonClass.WindowsWebObject.WebListBox:
					case CommonClass.WindowsWebObject.WebCheckBoxList:
					case CommonClass.WindowsWebObject.WebDataGrid:
					case CommonClass.WindowsWebObject.WebRepeater:
					case CommonClass.WindowsWebObject.WebDataList:
						output.Append("System.Web.UI.WebControls.");
						break;
					case CommonClass.WindowsWebObject.WinListBox:
					case CommonClass.WindowsWebObject.WinComboBox:
					case CommonClass.WindowsWebObject.WinCheckedListBox:
					case CommonClass.WindowsWebObject.WinDataGrid:
					case CommonClass.WindowsWebObject.WinForm:
						output.Append("System.Windows.Forms.");
						break;
					case CommonClass.WindowsWebObject.WebForm:
					case CommonClass.WindowsWebObject.WebFormList:
						output.Append("System.Web.UI.");
						break;
					default:
						break;
				}
			}
			switch(currentObject)
			{
				case CommonClass.WindowsWebObject.WebForm:
				case CommonClass.WindowsWebObject.WebFormList:
					output.Append("Page");
					break;
				case CommonClass.WindowsWebObject.WinForm:
					output.Append("Form");
					break;
				default:
                    // The three-character cut relies on the member name starting with Win or Web.
                    output.Append(currentObject.ToString().Substring(3));
					break;
			}
			return output.ToString();
		}
		#endregion

		#region FormatSqlCode()
		/// <summary>
		/// Formats the sql code output
		/// </summary>
		/// <param name="sqlCode"></param>
		/// <param name="tabNumber"></param>
		/// <returns></returns>
		public static string FormatSqlCode(string sqlCode, int tabNumber)
		{
			// Encoding runs first so that the "<br>" and "&nbsp;" added below stay as markup and
			// are not escaped.
			sqlCode = HttpUtility.HtmlEncode(sqlCode);

			// Example with tabNumber 2 and the text SELECT, newline, tab, x. The newline becomes
			// <br> plus a newline, and the tab becomes three &nbsp;. Each newline is then followed
			// by two tabs, and two tabs are also put at the start, giving two tabs, SELECT<br>,
			// newline, two tabs, three &nbsp;, x.
			string strTabs = string.Empty;

			for(int i=0; i<tabNumber; i++)
				strTabs += "\t";

			string strOld;
			
			// Line breaks are matched on System.Environment.NewLine; other line endings in the
			// input are left as they are.
			strOld = "<br>" + System.Environment.NewLine;
			sqlCode = sqlCode.Replace(System.Environment.NewLine, strOld);

			// Tabs in the SQL become &nbsp; before the indentation tabs are added, so the
			// indentation itself stays as real tabs.
			strOld = "&nbsp;&nbsp;&nbsp;";
			sqlCode = sqlCode.Replace("\t", strOld);
			
			// A tabNumber of zero or less adds no indentation.
			strOld = System.Environment.NewLine + strTabs;
			sqlCode = sqlCode.Replace(System.Environment.NewLine, strOld);
			sqlCode = strTabs + sqlCode;
			return sqlCode;
		}
		#endregion

		#region BusinessComponentsCheckObjectNaming()
		/// <summary>
		/// Sets the session flag to false first and to true only after both passes finish, so any
		/// duplicate leaves it false and throws. The first pass shares one dictionary for record
		/// and collection names across all tables, so a record name equal to another table's
		/// collection name also conflicts. Column programmatic names only need to be unique within
		/// their own table.
		/// </summary>
		public static void BusinessComponentsCheckObjectNaming(Application Application)
		{
			Application.Session["BCGroup:objectNamingIsCorrect"] = false;
			
			System.Collections.Specialized.HybridDictionary hybridDictionarybusinessComponentName = new System.Collections.Specialized.HybridDictionary();
			foreach(Table table in Application.Tables)
			{
				string tmpValue = GetExtendedProperty(table, ExtendedPropertyEnum.Olymars_BusinessComponentName);

				// The dictionary value records which table and property claimed the name first,
				// and the error message quotes it.
				if(hybridDictionarybusinessComponentName[tmpValue] != null)
					throw new System.Exception(string.Format("Duplicated name was found in {0} table. '{1}' value is in conflict with {2} (update {3} extended property on table).", table.Name, tmpValue, (string)hybridDictionarybusinessComponentName[tmpValue], "Olymars/BusinessComponentName"));
				else
					hybridDictionarybusinessComponentName[tmpValue] = table.Name + "->Olymars/BusinessComponentName";

				tmpValue = GetExtendedProperty(table, ExtendedPropertyEnum.Olymars_BusinessComponentCollectionName);

				if(hybridDictionarybusinessComponentName[tmpValue] != null)
					throw new System.Exception(string.Format("Duplicated name was found in {0} table. '{1}' value is in conflict with {2} (update {3} extended property on table).", table.Name, tmpValue, (string)hybridDictionarybusinessComponentName[tmpValue], "Olymars/BusinessComponentCollectionName"));
				else
					hybridDictionarybusinessComponentName[tmpValue] = table.Name + "->Olymars/BusinessComponentCollectionName";

				// A fresh dictionary per table, so the same column name in two tables is allowed.
				System.Collections.Specialized.HybridDictionary hybridDictionaryColumnName = new System.Collections.Specialized.HybridDictionary();

				foreach(Column column in table.Columns)
				{
					string tmpColumnValue = GetExtendedProperty(column, ExtendedPropertyEnum.Olymars_ColumnProgrammaticName);
					if(hybridDictionaryColumnName[tmpColumnValue] != null)
						throw new System.Exception(string.Format("Error: duplication name was found in {0} table and {1} column -> {2} = {3}", table.Name, column.Name, "Olymars/ColumnProgrammaticName", tmpColumnValue));
					else
						hybridDictionaryColumnName[tmpColumnValue] = table.Name + "." + tmpColumnValue + "->Olymars/ColumnProgrammaticName";
				}
			}
			
			// The second pass checks child collection names per parent table. Only child tables
			// with more than one foreign key are checked, and only their columns that reference
			// this parent.
			foreach(Table table in Application.Tables)
			{
				System.Collections.Specialized.HybridDictionary hybridDictionarychildCollectionName = new System.Collections.Specialized.HybridDictionary();
				foreach(Table childTable in table.TablesDependingOnThisTable)
				{
					// Child tables with a single foreign key are skipped, so their child
					// collection names are never compared here.
					if(childTable.HasForeignKey && childTable.ForeignKeys.Count>1)
					{
						foreach(Column column in childTable.ForeignKeys)
						{
							if(table.Name == column.ForeignTable.Name)
							{
								string tmpColumnValue = GetExtendedProperty(column, ExtendedPropertyEnum.Olymars_BusinessComponentChildCollectionName);
								if(hybridDictionarychildCollectionName[tmpColumnValue] != null)
									throw new System.Exception(string.Format("Error: duplication name was found in {0} table and {1} column -> {2} = {3}", childTable.Name, column.Name, "Olymars/BusinessComponentChildCollectionName", tmpColumnValue));
								else
								    hybridDictionarychildCollectionName[tmpColumnValue] = childTable.Name + "." + column.Name;
							}
						}
					}
				}
			}
			
			// Reached only when no duplicate was found in either pass.
			Application.Session["BCGroup:objectNamingIsCorrect"] = true;
		}
		#endregion

		#region GetWSType, GetBusinessComponentName, GetBusinessComponentsCollectionName
		/// <summary>
		/// Prefixes WS to the common type system name of the column's .NET type; for example, Int32
		/// gives WSInt32.
		/// </summary>
		public static string GetWSType(Column column)
		{
			return string.Format("WS{0}", column.DotNetType.CommonTypeSystemEquivalent);
		}
		public static string GetWSType(Parameter parameter)
		{
			return string.Format("WS{0}", parameter.DotNetType.CommonTypeSystemEquivalent);
		}

		/// <summary>
		/// These wrappers return the stored name or, when it is absent, the derived default, such
		/// as OrderDetails_Record for Order Details.
		/// </summary>
		public static string GetBusinessComponentName(Table table)
		{
			string businessComponentName = GetExtendedProperty(table, CommonClass.ExtendedPropertyEnum.Olymars_BusinessComponentName);
			return businessComponentName;
		}
		public static string GetBusinessComponentsCollectionName(Table table)
		{
			string businessComponentName = GetExtendedProperty(table, CommonClass.ExtendedPropertyEnum.Olymars_BusinessComponentCollectionName);
            return businessComponentName;
		}
		public static string GetColumnProgrammaticName(Column column)
		{
			return GetExtendedProperty(column, ExtendedPropertyEnum.Olymars_ColumnProgrammaticName);
		}
		#endregion
	}
}
