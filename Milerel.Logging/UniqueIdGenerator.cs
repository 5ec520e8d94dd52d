using System;
using System.Security.Cryptography;

namespace Milerel.Logging
{
	public sealed class UniqueIdGenerator
	{
		static readonly object SyncRoot = new object();
		static char[] _charMap = new[]{'2','3','4','5','6','7','8','9','A',
            'B','C','D','E','F','G','H','J','K','L',
            'M','N','P','Q','R','S','T','U','V','W','X',
            'Y','Z'};

		private RNGCryptoServiceProvider _provider = new RNGCryptoServiceProvider();
		static volatile UniqueIdGenerator _instance;

		private UniqueIdGenerator()
		{
		}

		public static UniqueIdGenerator Instance
		{
			get
			{
				// Double-checked locking on a volatile field so only one generator is created
				// across threads.
				if (_instance == null)
				{
					lock (SyncRoot)
					{
						if (_instance == null) _instance = new UniqueIdGenerator();
					}

				}
				return _instance;
			}
		}

		public void GetNext(byte[] bytes)
		{
			// Fills the whole array with cryptographically strong random bytes.
			_provider.GetBytes(bytes);
		}

		/// <summary>
		/// Performs base 32 transformation on 128 bits.
		/// </summary>
		/// <param name="numDigits">Length of id between 1 and 26.</param>
		/// <returns>hash</returns>
		public string GetBase32UniqueId(int numDigits)
		{
			return GetBase32UniqueId(new byte[0],numDigits);
		}

		/// <summary>
		/// Performs base 32 transformation on a 128 array of bytes.
		/// </summary>
		/// <param name="basis">bytes to use as a basis</param>
		/// <param name="numDigits">Length of id between 1 and 26.</param>
		/// <returns>string.</returns>
		public string GetBase32UniqueId(byte[] basis, int numDigits)
		{
			int arrayLength = 16;
			// The basis replaces the top bytes of the 16, so a basis longer than 16 makes this
			// length negative and throws.
			byte[] bytes = new byte[arrayLength - basis.Length];

			//Get 128 bits random data.
			GetNext(bytes);

			byte[] tmp = new byte[arrayLength];
			// The basis goes at the high end of the 16 bytes and the random bytes fill the bytes
			// before it.
			Array.Copy(basis,0,tmp,arrayLength - basis.Length,basis.Length);
			Array.Copy(bytes,0,tmp,0,bytes.Length);

			// Bytes 8-15 form the high 64 bits and bytes 0-7 the low 64; 26 digits of 5 bits cover
			// 130 bits, so the top digit holds only the 2 leftover bits.
			UInt64 higher = (UInt64)BitConverter.ToUInt32(tmp,8) << 32 | BitConverter.ToUInt32(tmp,12);
			UInt64 lower = (UInt64)BitConverter.ToUInt32(tmp,0) << 32 | BitConverter.ToUInt32(tmp,4);

			UInt64 fiveBitMask = 31;
			

			char[] buffer = new char[26];
			int index = 25;
			UInt64 x = higher;
			for (int i = 0; i < 26; ++i)
			{
				// Digit 12 straddles the two words: 4 bits remain of the high word and the low
				// word's lowest bit is placed above them.
				if (i == 12)
					x = (lower & 1) << 4 | x;
				else if (i == 13) x = lower >> 1;
				byte digit = (byte)(x & fiveBitMask);
				// Digits are written from the right, so buffer[25] holds the lowest 5 bits of the
				// high word.
				buffer[index] = _charMap[digit];
				--index;
				x >>= 5;
			}

			// Keeps the rightmost numDigits characters, the lowest-order digits; numDigits outside
			// 0-26 throws.
			return new String(buffer, 26 - numDigits, numDigits);
		}

	}
}
