/*
 * Declares the image key and signature strings a displayable item exposes.
 */
namespace IxbeRix.TypeServices
{
	interface ITestTypeInfo
	{
		string ImageKey { get; }
		string Signature { get; }
	}
}
