/*
 * Holds registration details (product name, customer name, order ID and a hyphenated code) set
 * through properties, and checks them in Verify. Verify hashes a product-chosen salt with the
 * customer and order fields using SHA-1, then requires a character-code sum and a two-character
 * hash prefix derived from the code's last twelve digits to match. QuickVerify rejects the demo
 * customer name, returns true early once a Verify has succeeded, and otherwise runs Verify.
 * Construction succeeds only when the integer argument equals today's day times month. Encrypt and
 * Decrypt are a Rijndael CBC pair built from the same fixed passphrase, salt, IV and key size, so
 * text produced by one is read back by the other.
 */
using System;
using System.IO;
using System.Text;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace ELNEVIO
{
	public sealed class AutoScaleImage
	{

		/// <summary>
		/// Source of bytes for GetRandomDigit, one byte per digit.
		/// </summary>
		private RNGCryptoServiceProvider mRandomGenerator =new RNGCryptoServiceProvider();
		/// <summary>
		/// SHA-1 instance shared by HashString for both hashes computed in Verify.
		/// </summary>
		private HashAlgorithm mHash=new SHA1CryptoServiceProvider();
		/// <summary>
		/// Cleared at the start of every Verify and set only when all its checks pass; while true,
		/// QuickVerify skips the full check.
		/// </summary>
		private bool mRegistered = false;
		//
		private int mDefaultProductID = 0;
		//
		private int mProductID=999;
		//
		private string mDemoName="Demo";
		//
		private string mProductName="Demo";
		/// <summary>
		/// Compared case-insensitively with mDemoName in QuickVerify, so while it keeps this
		/// default QuickVerify returns false.
		/// </summary>
		private string mCustomerName = "Demo";
		private string mOrderID="Demo";
		/// <summary>
		/// Expected as four four-digit groups joined by hyphens, 19 characters in all; the default
		/// value fails the length check.
		/// </summary>
		private string mRegistrationCodes="Demo";
		//

		public class FI_RegistrationException : ApplicationException
		{
			/// <summary>
			/// Carries only a message.
			/// </summary>
			public FI_RegistrationException(string message) : base(message)
			{
			}
		};

		//
		public AutoScaleImage()
		{
			// there are no default codes
			throw new FI_RegistrationException("ELNEVIO is not registered. ");
		}
		/// <summary>
		/// Succeeds only when pZ equals the current day times month, e.g. 42 on day 14 of month 3;
		/// any other value ends in a FI_RegistrationException.
		/// </summary>
		public AutoScaleImage(int pZ)
		{
			try
			{
				if (pZ!=DateTime.Now.Day*DateTime.Now.Month)
				{
					throw new FI_RegistrationException("Invalid registration keys. ");				
				}
			}
			catch
			{
				throw new FI_RegistrationException("ELNEVIO is not registered. ");				
			}
		}
		//
		public bool QuickVerify()
		{

			// Any exception, such as a null CustomerName reaching ToUpper, yields false instead of
			// propagating.
			try
			{
				// verify entries in registration keys

				if (mCustomerName.ToUpper().Trim()==mDemoName.ToUpper().Trim())
				{
					// The demo check runs before the cached flag, so a demo customer name is
					// rejected even after an earlier successful Verify.
					return false;
				}
				if (mRegistered)
				{
					return true;
				}
				// Verify also records its outcome in mRegistered for later calls.
				return Verify();
			}
			catch
			{
				return false;
			}
		}
		//
		public bool Verify()
		{

			// Every exception, including an unknown product name, a null field or a non-numeric
			// leading group, is turned into false by the handler at the end.
			try
			{
				// verify entries in registration keys
				string SMALL_VC="StandardOCR";
				// Appended only to the first hash input; the second hash uses the twelve key
				// digits in its place.
				string GLUE="GLUE_PLACEHOLDER";
				//
				string SALT;
				string HASH1="";
				int HASHCOUNT=0;
				
				// Upper-casing and trimming make customer and order matches ignore case and
				// surrounding spaces; the registration code is used as given.
				string sProductName=mProductName.ToUpper().Trim();
				string sCustomerName=mCustomerName.ToUpper().Trim();
				string sOrderID=mOrderID.ToUpper().Trim();
				string sRegistrationCodes=mRegistrationCodes;
				// Reset before any check so a failed verification leaves the object unregistered
				// even after an earlier success.
				mRegistered=false;
				mProductID=999;
				//
				if (sProductName==SMALL_VC.ToUpper().Trim())
				{
					// mDefaultProductID is 0, so GetSalt returns its first salt.
					mProductID=mDefaultProductID;
				}
				else
				{
					// Caught by the handler below, so an unknown product makes Verify return
					// false.
					throw new FI_RegistrationException("Invalid product name. ");
   				}
				//
				SALT=GetSalt(mProductID);
				//
				HASH1=HashString(SALT+sCustomerName+sOrderID+GLUE);
				// HASHCOUNT is the total that the key's hash sum plus its digit sum must reproduce
				// at the end.
				HASHCOUNT=GetASCIICount(HASH1);
				//
				// Verify Length of whole registration keys: 19
				//
				if (sRegistrationCodes.Length!=19)
				{
					// Length must be exactly 19, four groups of four plus three hyphens.
					return false;
				}
				//
				// Verify Hyphens
				//
				if (sRegistrationCodes.Substring(4,1)!="-" || sRegistrationCodes.Substring(9,1)!="-" || sRegistrationCodes.Substring(14,1)!="-")
				{
					return false;
				}
				//
				// Remove the hyphens
				//
				string KEYS=sRegistrationCodes.Replace("-","");
				//
				// Verify Length of registration keys: 16
				//
				if (KEYS.Trim().Length!=16)
				{
					// Extra hyphens inside the digit groups shrink the string below 16 after
					// Replace, so such codes are rejected here.
					return false;
				}
				//
				// Obtain Leading Four Digit
				//
				int DDDD=Convert.ToInt32(KEYS.Substring(0,4));
				//
				// Reasonableness Check for 4 Leading Digit (13*x)
				//
				if (DDDD%13!=0)
				{
					// The leading group must be a multiple of 13: 0026 passes, 0027 fails.
					return false;
				}
				//
				// Remove Leading Four Digit
				//
				KEYS=KEYS.Substring(4,12);
				//
				// Obtain ASCII Sum of Obsucration for the remaining 12 digits
				//
				string HASH2=HashString(SALT+sCustomerName+sOrderID+KEYS);
				//
				// Calculate Sum of Counts
				//
				int ASC_SUM=GetASCIICount(HASH2)+GetNumberCount(KEYS);
				//
				// Compare the sum and the hash prefix with the expected values
				//
				if (ASC_SUM==HASHCOUNT && HASH2.Substring(0,2)==HASH1.Substring(0,2))
				{
					// Reached only when both the sum and the first two Base64 characters of the
					// two hashes agree.
					mRegistered=true;
					return true;
				}
				//
				return false;
			}
			catch
			{
				return false;
			}
		}
		//
		private string HashString(string lString)
		{

			// SHA-1 yields 20 bytes, which Base64 encodes as 28 characters ending in one '='.
			Byte[] HashMe=System.Text.Encoding.UTF8.GetBytes(lString);
			Byte[] HashRes=mHash.ComputeHash(HashMe);
			return Convert.ToBase64String(HashRes);
		}

		/// <summary>
		/// IDs 0, 1 and 2 select three salts; any other ID falls back to the ID 0 salt. Verify
		/// passes only 0.
		/// </summary>
		private string GetSalt(int pID)
		{
			string DEFAULT_SALT = "SALT_PLACEHOLDER_0";
			string NOT_DONE_YET = "SALT_PLACEHOLDER_1";
			string IN_THREE_MONTHS = "SALT_PLACEHOLDER_2";
			if (pID==0) 
			{
				return DEFAULT_SALT;
			}
			if (pID==1)
			{
				return NOT_DONE_YET;
			}
			if (pID==2)
			{
				return IN_THREE_MONTHS;
			}
			return DEFAULT_SALT;
		}

		/// <summary>
		/// Builds a string of pLength decimal digits; zero or a negative length returns an empty
		/// string.
		/// </summary>
		private string GetRandomList(int pLength)
		{
			string Result="";
			for (int n=0;n<pLength;n++)
			{
				Result+=GetRandomDigit();
			}
			return Result;
		}
		//
		private string GetRandomDigit()
		{
			Byte[] RandomNumber = new Byte[1];
			mRandomGenerator.GetBytes(RandomNumber);
			int Result = Convert.ToInt32(RandomNumber[0]);
			// A byte from 0 to 255 reduced mod 10 gives one digit, e.g. 255 gives 5.
			return(Result%10).ToString();
		}
		//
		private int GetASCIICount(string lList)
		{
			// Returns 0 for an empty string; otherwise adds one character code per character of
			// lList.
			int Length=lList.Length;
			//
			int Result=0;
			//
			char Temp;
			for (int i = 0; i < Length; i++)
			{
				Temp=Convert.ToChar(lList.Substring(0,1));
				Result+=Convert.ToInt32(Temp);
			}
			//
			return Result;
		}
		//
		private int GetNumberCount(string lList)
		{
			int Length=lList.Length;
			//			
			int Result=0;
			int Temp=0;
			//
			for (int i = 0; i < Length; i++)
			{
				// Convert.ToInt32 throws FormatException when the character read is not a decimal
				// digit; Verify turns that into false.
				Temp=Convert.ToInt32(lList.Substring(0,1));
				Result+=Temp;
			}
			//
			return Result;
		}
		//
		public string Encrypt(string plainText)
		{
			// These constants must stay identical to those in Decrypt, or ciphertext from one will
			// not decrypt in the other.
			string passPhrase="PASSPHRASE_PLACEHOLDER";	// can be any string
			string saltValue="SALT_VALUE_PLACEHOLDER";	// can be any string
			string hashAlgorithm="SHA1";			// can be "MD5"
			int passwordIterations=2;				// can be any number
			string initVector="IV_PLACEHOLDER16";	// must be 16 bytes
			int keySize=256;						// can be 192 or 128
			//
			byte[] initVectorBytes = System.Text.Encoding.ASCII.GetBytes(initVector);
			byte[] saltValueBytes = System.Text.Encoding.ASCII.GetBytes(saltValue);
			//
			byte[] plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
			PasswordDeriveBytes password=new PasswordDeriveBytes(passPhrase,saltValueBytes,hashAlgorithm,passwordIterations);
			// keySize / 8 gives 32 key bytes for a 256-bit key; the 16-byte IV matches Rijndael's
			// default 128-bit block.
			byte[] keyBytes = password.GetBytes(keySize / 8);
			RijndaelManaged symmetricKey = new RijndaelManaged();
			//
			symmetricKey.Mode = CipherMode.CBC;
			//
			ICryptoTransform encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes);

			MemoryStream memoryStream = new MemoryStream();
			CryptoStream cryptoStream = new CryptoStream(memoryStream,encryptor, CryptoStreamMode.Write);
			cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length);
			//
			cryptoStream.FlushFinalBlock();
			byte[] cipherTextBytes = memoryStream.ToArray();
			//
			memoryStream.Close();
			cryptoStream.Close();
			//
			string cipherText = Convert.ToBase64String(cipherTextBytes);
			//
			return cipherText;
		}
		//
		public string Decrypt(string cipherText)
		{
			// Must match Encrypt's passphrase, salt, hash, iteration count, IV and key size
			// exactly.
			string passPhrase="PASSPHRASE_PLACEHOLDER";	// can be any string
			string saltValue="SALT_VALUE_PLACEHOLDER";	// can be any string
			string hashAlgorithm="SHA1";			// can be "MD5"
			int passwordIterations=2;				// can be any number
			string initVector="IV_PLACEHOLDER16";	// must be 16 bytes
			int keySize=256;						// can be 192 or 128
			//
			byte[] initVectorBytes = System.Text.Encoding.ASCII.GetBytes(initVector);
			byte[] saltValueBytes = System.Text.Encoding.ASCII.GetBytes(saltValue);
			//
			byte[] cipherTextBytes = Convert.FromBase64String(cipherText);
			PasswordDeriveBytes password=new PasswordDeriveBytes(passPhrase,saltValueBytes,hashAlgorithm,passwordIterations);
			byte[] keyBytes = password.GetBytes(keySize / 8);
			RijndaelManaged symmetricKey = new RijndaelManaged();
			//
			symmetricKey.Mode = CipherMode.CBC;
			//
			ICryptoTransform decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes);
			//
			MemoryStream memoryStream = new MemoryStream(cipherTextBytes);
			// The buffer is sized to the ciphertext length, never smaller than the padded
			// plaintext; only decryptedByteCount bytes are decoded.
			CryptoStream cryptoStream = new CryptoStream(memoryStream,decryptor, CryptoStreamMode.Read);
			//
			byte[] plainTextBytes = new byte[cipherTextBytes.Length];
			//
			int decryptedByteCount=cryptoStream.Read(plainTextBytes,0,plainTextBytes.Length);
			//
			memoryStream.Close();
			cryptoStream.Close();
			//
			string plainText = System.Text.Encoding.UTF8.GetString(plainTextBytes,0,decryptedByteCount);
			//
			return plainText;
		}
		//
		public bool Registered
		{
			get
			{
				// Reflects the outcome of the most recent Verify.
				return mRegistered;
			}
		}
		//
		public string ProductName
		{
			get
			{
				return mProductName;
			}
			set
			{
				// Setting this or any other registration field leaves mRegistered unchanged until
				// Verify runs again.
				mProductName=value;
			}
		}
		//
		public string CustomerName
		{
			get
			{
				return mCustomerName;
			}
			set
			{
				mCustomerName=value;
			}
		}
		//
		public string OrderID
		{
			get
			{
				return mOrderID;
			}
			set
			{
				mOrderID=value;
			}
		}
		//
		public string RegistrationCodes
		{
			get
			{
				return mRegistrationCodes;
			}
			set
			{
				mRegistrationCodes=value;
			}
		}
	}
}
