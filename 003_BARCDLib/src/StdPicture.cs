using System.Runtime.InteropServices;

namespace StdType
{
	/// <summary>
	/// The OLE standard picture (stdole Picture dispinterface), imported under the namespace StdType;
	/// GetWMF and GetEMF return it.
	/// </summary>
	[Guid("7BF80981-BF32-101A-8BBB-00AA00300CAB")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface StdPicture
	{
	}
}
