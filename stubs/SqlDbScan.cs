// Stand-in for the host program's database scanner (Olymars.SqlDbScan) and for SQL Server: not part
// of the product. The database is read from a description file (XML) instead of a server; every
// member the project calls is computed from that file, and the extended properties are saved back
// to it.
using System;
using System.Collections;
using System.IO;
using System.Xml;

namespace Olymars.SqlDbScan
{
	public enum ParameterDirection { Input, Output, InputOutput, ReturnValue }

	/// <summary>A list of scanned objects, read by index or by name (null when absent).</summary>
	public class HostCollection<T> : ArrayList where T : class
	{
		public new T this[int index] { get { return (T)base[index]; } }

		public T this[string name]
		{
			get
			{
				foreach (object item in this)
					if (string.Equals(item.ToString(), name, StringComparison.OrdinalIgnoreCase))
						return (T)item;
				return null;
			}
		}
	}

	public class Tables : HostCollection<Table> { }
	public class Columns : HostCollection<Column> { }
	public class StoredProcedures : HostCollection<StoredProcedure> { }
	public class Parameters : HostCollection<Parameter> { }
	public class Resultsets : HostCollection<Resultset> { }
	public class Fields : HostCollection<Field> { }
	public class Triggers : HostCollection<Trigger> { }
	public class InlineTableValuedFunctions : HostCollection<InlineTableValuedFunction> { }

	public class ExtendedProperty
	{
		public string Name;
		public object Value;

		public ExtendedProperty(string name, object value) { Name = name; Value = value; }
		public override string ToString() { return Name; }
	}

	/// <summary>The extended properties of one object.</summary>
	public class ExtendedProperties : HostCollection<ExtendedProperty>
	{
		/// <summary>The property, or a detached one holding the default when it is missing.</summary>
		public ExtendedProperty this[string name, object defaultValue]
		{
			get { return this[name, defaultValue, false]; }
		}

		/// <summary>The property; when it is missing, created with the default if asked, else a detached one.</summary>
		public ExtendedProperty this[string name, object defaultValue, bool createIfMissing]
		{
			get
			{
				ExtendedProperty property = this[name];
				if (property != null)
					return property;
				property = new ExtendedProperty(name, defaultValue);
				if (createIfMissing)
					base.Add(property);
				return property;
			}
		}

		public void Add(string name, object value) { base.Add(new ExtendedProperty(name, value)); }

		internal void Read(XmlElement element)
		{
			foreach (XmlElement child in element.SelectNodes("ExtendedProperty"))
				Add(child.GetAttribute("Name"), child.GetAttribute("Value"));
		}

		internal void Write(XmlElement element)
		{
			foreach (XmlElement child in element.SelectNodes("ExtendedProperty"))
				element.RemoveChild(child);
			XmlNode before = element.FirstChild;
			foreach (ExtendedProperty property in this)
			{
				XmlElement child = element.OwnerDocument.CreateElement("ExtendedProperty");
				child.SetAttribute("Name", property.Name);
				child.SetAttribute("Value", Convert.ToString(property.Value));
				element.InsertBefore(child, before);
			}
		}

		internal bool IsTrue(string name)
		{
			ExtendedProperty property = this[name];
			return property != null && Convert.ToString(property.Value) == "True";
		}
	}

	/// <summary>The .NET equivalents of a SQL type.</summary>
	public class DotNetType
	{
		public string CommonTypeSystemEquivalent;
		public string SqlTypesEquivalent;
		public string SqlDbType;
		public bool CtsTypeIsAnArray;

		public string FullCommonTypeSystemEquivalent { get { return "System." + CommonTypeSystemEquivalent; } }
		public string FullSqlTypesEquivalent { get { return SqlTypesEquivalent == "Object" ? "System.Object" : "System.Data.SqlTypes." + SqlTypesEquivalent; } }
		public string FullSqlDbTypeEquivalent { get { return "System.Data.SqlDbType." + SqlDbType; } }

		static readonly string[] map = {
			// sql type, CTS type, SqlTypes type, SqlDbType
			"bigint Int64 SqlInt64 BigInt", "int Int32 SqlInt32 Int", "smallint Int16 SqlInt16 SmallInt",
			"tinyint Byte SqlByte TinyInt", "bit Boolean SqlBoolean Bit", "decimal Decimal SqlDecimal Decimal",
			"numeric Decimal SqlDecimal Decimal", "money Decimal SqlMoney Money", "smallmoney Decimal SqlMoney SmallMoney",
			"float Double SqlDouble Float", "real Single SqlSingle Real", "datetime DateTime SqlDateTime DateTime",
			"smalldatetime DateTime SqlDateTime SmallDateTime", "char String SqlString Char", "varchar String SqlString VarChar",
			"text String SqlString Text", "nchar String SqlString NChar", "nvarchar String SqlString NVarChar",
			"ntext String SqlString NText", "binary Byte SqlBinary Binary", "varbinary Byte SqlBinary VarBinary",
			"image Byte SqlBinary Image", "timestamp Byte SqlBinary Timestamp", "uniqueidentifier Guid SqlGuid UniqueIdentifier",
			"sql_variant Object Object Variant",
		};

		public static DotNetType For(string sqlType)
		{
			foreach (string line in map)
			{
				string[] parts = line.Split(' ');
				if (parts[0] == sqlType)
				{
					DotNetType type = new DotNetType();
					type.CommonTypeSystemEquivalent = parts[1];
					type.SqlTypesEquivalent = parts[2];
					type.SqlDbType = parts[3];
					type.CtsTypeIsAnArray = parts[1] == "Byte" && parts[2] == "SqlBinary";
					return type;
				}
			}
			throw new Exception(string.Format("Unknown SQL type: {0}", sqlType));
		}
	}

	/// <summary>The SQL type of a column or a parameter, as the description gives it.</summary>
	public abstract class TypedObject
	{
		protected readonly Application application;
		protected readonly XmlElement element;
		readonly object parent;
		public ExtendedProperties ExtendedProperties = new ExtendedProperties();

		protected TypedObject(Application application, object parent, XmlElement element)
		{
			this.application = application;
			this.parent = parent;
			this.element = element;
			ExtendedProperties.Read(element);
		}

		internal XmlElement Element { get { return element; } }
		public object Parent { get { return parent; } }

		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }

		string TypeName { get { return element.GetAttribute("Type"); } }
		XmlElement UserType { get { return (XmlElement)application.Element.SelectSingleNode("UserType[@Name='" + TypeName + "']"); } }
		XmlElement BaseElement { get { return UserType ?? element; } }
		string BaseTypeName { get { return UserType == null ? TypeName : UserType.GetAttribute("BaseType"); } }

		public bool SqlTypeIsUserDefined { get { return UserType != null; } }
		public string SqlType { get { return "[" + TypeName + "]"; } }
		public string SqlBaseType { get { return "[" + BaseTypeName + "]"; } }
		public string SqlFullType { get { return SqlTypeIsUserDefined ? SqlType : SqlBaseFullType; } }
		public string SqlBaseFullType
		{
			get
			{
				switch (BaseTypeName)
				{
					case "char": case "varchar": case "nchar": case "nvarchar": case "binary": case "varbinary":
						return string.Format("{0} ({1})", SqlBaseType, Precision);
					case "decimal": case "numeric":
						return string.Format("{0} ({1}, {2})", SqlBaseType, Precision, Scale);
					default:
						return SqlBaseType;
				}
			}
		}

		public DotNetType DotNetType { get { return DotNetType.For(BaseTypeName); } }

		int Number(string name, int defaultValue)
		{
			string value = BaseElement.GetAttribute(name);
			return value == string.Empty ? defaultValue : int.Parse(value);
		}

		/// <summary>Characters for character types, digits for numbers.</summary>
		public int Precision
		{
			get
			{
				switch (BaseTypeName)
				{
					case "decimal": case "numeric": return Number("Precision", 18);
					case "bigint": return 19;
					case "int": return 10;
					case "smallint": return 5;
					case "tinyint": return 3;
					case "bit": return 1;
					// Types not listed above, such as float, real, money and datetime, take the
					// Length attribute or else their byte size, so a float with no Length gets 8
					// in this stub, while SQL Server reports a precision of 53 for float.
					default: return Number("Length", FixedLength);
				}
			}
		}

		public int Scale { get { return Number("Scale", 0); } }

		/// <summary>The size in bytes.</summary>
		public int Length
		{
			get
			{
				string type = BaseTypeName;
				if (type == "nchar" || type == "nvarchar") return 2 * Number("Length", 1);
				if (type == "char" || type == "varchar" || type == "binary" || type == "varbinary") return Number("Length", 1);
				return FixedLength;
			}
		}

		int FixedLength
		{
			get
			{
				switch (BaseTypeName)
				{
					case "bigint": case "float": case "money": case "datetime": case "timestamp": return 8;
					case "int": case "real": case "smallmoney": case "smalldatetime": return 4;
					case "smallint": return 2;
					case "tinyint": case "bit": return 1;
					// In this stub decimal and numeric always take 9 bytes, whatever their
					// precision, while SQL Server stores them in 5, 9, 13 or 17 bytes as the
					// precision grows; 9 bytes is its size for the default precision of 18.
					case "decimal": case "numeric": return 9;
					case "uniqueidentifier": return 16;
					case "sql_variant": return 8016;
					default: return 16;
				}
			}
		}

		protected bool Flag(string name) { return element.GetAttribute(name) == "true"; }
	}

	public class Column : TypedObject
	{
		internal Column(Application application, Table parent, XmlElement element) : base(application, parent, element) { }

		public bool IsPrimaryKey { get { return Flag("PrimaryKey"); } }
		public bool IsIdentity { get { return Flag("Identity"); } }
		public bool IsRowGuidCol { get { return Flag("RowGuidCol"); } }
		public bool IsComputed { get { return Flag("Computed"); } }
		public bool IsTimeStamp { get { return element.GetAttribute("Type") == "timestamp"; } }
		public bool AllowsNull { get { return Flag("Nullable"); } }
		public string DefaultValue { get { return element.GetAttribute("Default"); } }

		/// <summary>"Table.Column" of the referenced primary key.</summary>
		string References { get { return element.GetAttribute("References"); } }
		public bool IsForeignKey { get { return References != string.Empty; } }
		public Table ForeignTable { get { return IsForeignKey ? application.Tables[References.Split('.')[0]] : null; } }
		public Column ForeignPrimaryKey { get { return IsForeignKey ? ForeignTable.Columns[References.Split('.')[1]] : null; } }
	}

	public class Trigger
	{
		readonly XmlElement element;

		internal Trigger(XmlElement element) { this.element = element; }

		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }
		public bool IsInsteadOf { get { return element.GetAttribute("Timing") == "InsteadOf"; } }
		public bool IsAfter { get { return !IsInsteadOf; } }
		public bool IsInsert { get { return On("Insert"); } }
		public bool IsUpdate { get { return On("Update"); } }
		public bool IsDelete { get { return On("Delete"); } }
		public string CreationSqlScript { get { return element.InnerText.Trim(); } }

		bool On(string action) { return Array.IndexOf(element.GetAttribute("On").Split(','), action) >= 0; }
	}

	public class Table
	{
		readonly Application application;
		readonly XmlElement element;
		public ExtendedProperties ExtendedProperties = new ExtendedProperties();
		public Columns Columns = new Columns();
		public Triggers Triggers = new Triggers();

		internal Table(Application application, XmlElement element)
		{
			this.application = application;
			this.element = element;
			ExtendedProperties.Read(element);
			foreach (XmlElement child in element.SelectNodes("Column"))
				Columns.Add(new Column(application, this, child));
			foreach (XmlElement child in element.SelectNodes("Trigger"))
				Triggers.Add(new Trigger(child));
		}

		internal XmlElement Element { get { return element; } }
		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }
		public string Owner { get { return element.GetAttribute("Owner") == string.Empty ? "dbo" : element.GetAttribute("Owner"); } }
		public int Version { get { return element.GetAttribute("Version") == string.Empty ? 0 : int.Parse(element.GetAttribute("Version")); } }
		public bool MustBeIgnored { get { return ExtendedProperties.IsTrue("Olymars/Ignore"); } }

		public Columns PrimaryKeys { get { return Select(true); } }
		public Columns ForeignKeys { get { return Select(false); } }
		public bool HasPrimaryKey { get { return PrimaryKeys.Count > 0; } }
		public bool HasForeignKey { get { return ForeignKeys.Count > 0; } }
		public bool HasTrigger { get { return Triggers.Count > 0; } }

		public bool HasIdentityColumn
		{
			get
			{
				foreach (Column column in Columns)
					if (column.IsIdentity) return true;
				return false;
			}
		}

		Columns Select(bool primaryKeys)
		{
			Columns result = new Columns();
			foreach (Column column in Columns)
				if (primaryKeys ? column.IsPrimaryKey : column.IsForeignKey)
					result.Add(column);
			return result;
		}

		/// <summary>The tables with a foreign key to this one.</summary>
		public Tables TablesDependingOnThisTable
		{
			get
			{
				Tables result = new Tables();
				foreach (Table table in application.Tables)
					foreach (Column column in table.ForeignKeys)
						if (column.ForeignTable == this && !result.Contains(table))
							result.Add(table);
				return result;
			}
		}
	}

	public class Parameter : TypedObject
	{
		internal Parameter(Application application, StoredProcedure parent, XmlElement element) : base(application, parent, element) { }


		public ParameterDirection Direction
		{
			get
			{
				string direction = element.GetAttribute("Direction");
				return direction == string.Empty ? ParameterDirection.Input : (ParameterDirection)Enum.Parse(typeof(ParameterDirection), direction);
			}
		}
	}

	public class Field
	{
		readonly XmlElement element;

		internal Field(XmlElement element, int index) { this.element = element; Index = index; }

		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }
		public int Index;
	}

	public class Resultset
	{
		public Fields Fields = new Fields();
		public int Index;

		internal Resultset(XmlElement element, int index)
		{
			Index = index;
			foreach (XmlElement child in element.SelectNodes("Field"))
				Fields.Add(new Field(child, Fields.Count));
		}

		public override string ToString() { return Index.ToString(); }
	}

	public class StoredProcedure
	{
		readonly XmlElement element;
		public ExtendedProperties ExtendedProperties = new ExtendedProperties();
		public Parameters Parameters = new Parameters();
		public Resultsets Resultsets = new Resultsets();

		internal StoredProcedure(Application application, XmlElement element)
		{
			this.element = element;
			ExtendedProperties.Read(element);
			// SQL Server gives every procedure an int return value, listed first.
			XmlElement returnValue = element.OwnerDocument.CreateElement("Parameter");
			returnValue.SetAttribute("Name", "@RETURN_VALUE");
			returnValue.SetAttribute("Type", "int");
			returnValue.SetAttribute("Direction", "ReturnValue");
			Parameters.Add(new Parameter(application, this, returnValue));
			foreach (XmlElement child in element.SelectNodes("Parameter"))
				Parameters.Add(new Parameter(application, this, child));
			foreach (XmlElement child in element.SelectNodes("Resultset"))
				Resultsets.Add(new Resultset(child, Resultsets.Count));
		}

		internal XmlElement Element { get { return element; } }
		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }
		public int Version { get { return element.GetAttribute("Version") == string.Empty ? 0 : int.Parse(element.GetAttribute("Version")); } }
		public bool ReturnsData { get { return Resultsets.Count > 0; } }
		public bool IsInError { get { return ErrorStatement != string.Empty; } }
		public string ErrorStatement { get { return element.GetAttribute("Error"); } }
		public bool MustBeIgnored { get { return ExtendedProperties.IsTrue("Olymars/Ignore"); } }
		public string CreationSqlScript { get { return element.SelectSingleNode("Script").InnerText.Trim(); } }
	}

	public class InlineTableValuedFunction
	{
		readonly XmlElement element;

		internal InlineTableValuedFunction(XmlElement element) { this.element = element; }

		public string Name { get { return element.GetAttribute("Name"); } }
		public override string ToString() { return Name; }
		public string CreationSqlScript { get { return element.InnerText.Trim(); } }
	}

	/// <summary>One scanned database, loaded from its description file.</summary>
	public class Application
	{
		readonly string fileName;
		readonly XmlDocument document = new XmlDocument();
		public ExtendedProperties ExtendedProperties = new ExtendedProperties();
		public Tables Tables = new Tables();
		public StoredProcedures StoredProcedures = new StoredProcedures();
		public InlineTableValuedFunctions InlineTableValuedFunctions = new InlineTableValuedFunctions();
		public Hashtable Session = new Hashtable();

		public Application(string fileName)
		{
			this.fileName = Path.GetFullPath(fileName);
						document.Load(this.fileName);
			if (Element.Name != "Database")
				throw new Exception(string.Format("{0} is not a database description: its root element is {1}.", fileName, Element.Name));
			ExtendedProperties.Read(Element);
			foreach (XmlElement child in Element.SelectNodes("Table"))
				Tables.Add(new Table(this, child));
			foreach (XmlElement child in Element.SelectNodes("StoredProcedure"))
				StoredProcedures.Add(new StoredProcedure(this, child));
			foreach (XmlElement child in Element.SelectNodes("Function"))
				InlineTableValuedFunctions.Add(new InlineTableValuedFunction(child));
		}

		internal XmlElement Element { get { return document.DocumentElement; } }
		public string FileName { get { return fileName; } }
		public string Database { get { return Element.GetAttribute("Name"); } }
		public string Server { get { return Element.GetAttribute("Server"); } }
		public string SqlServerVersion { get { return Element.GetAttribute("SqlServerVersion"); } }
		public string OlymarsVersion { get { return typeof(Application).Assembly.GetName().Version.ToString(); } }

		/// <summary>Writes the extended properties back to the description file.</summary>
		public void Save()
		{
			ExtendedProperties.Write(Element);
			foreach (Table table in Tables)
			{
				table.ExtendedProperties.Write(table.Element);
				foreach (Column column in table.Columns)
					column.ExtendedProperties.Write(column.Element);
			}
			foreach (StoredProcedure storedProcedure in StoredProcedures)
			{
				storedProcedure.ExtendedProperties.Write(storedProcedure.Element);
				foreach (Parameter parameter in storedProcedure.Parameters)
					parameter.ExtendedProperties.Write(parameter.Element);
			}
			document.Save(fileName);
		}
	}
}
