/*
 * Returns a new seven-character base-32 id from the shared UniqueIdGenerator.
 */
using System.Security.Cryptography;

namespace Milerel.Logging
{
	public static class ShortUID
	{
		public static string NewUID()
		{
			return UniqueIdGenerator.Instance.GetBase32UniqueId(7);
		}
	}
}
