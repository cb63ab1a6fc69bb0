using Olymars.SqlDbScan;

namespace BuiltInGroupsExtension
{
	/// <summary>
	/// This is a small helper class that will help us to display errors in the list box
	/// Its ToString will be called indeed by the ListBox
	/// </summary>
	internal class InternalStoredProcedure
	{
		StoredProcedure storedProcedure = null;

		public InternalStoredProcedure(StoredProcedure storedProcedure)
		{			
			this.storedProcedure = storedProcedure;
		}

		public StoredProcedure StoredProcedure
		{
			get{return storedProcedure;}
		}

		/// <summary>
		/// The ListBox shows this text, for example "MySP (error text)".
		/// </summary>
		public override string ToString()
		{
			return storedProcedure.Name + " (" + storedProcedure.ErrorStatement + ")";
		}
	}
}
