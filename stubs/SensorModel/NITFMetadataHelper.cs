// Stand-in for the native NITF metadata helper (unmanaged C++ code outside this project): a plain
// unmanaged type, so that the model can hold a pointer to it.
public struct NITFMetadataHelper
{
	public int Handle;
}
