// Stand-in for the host program's add-in contract: not part of the product.
namespace Olymars
{
	/// <summary>A tool the host opens over the scanned database.</summary>
	public interface IOlymarsAddIn
	{
		void LoadAddIn(System.Windows.Forms.IWin32Window owner, Olymars.SqlDbScan.Application application);
		string DisplayName { get; }
	}
}
