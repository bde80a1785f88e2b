using System;

namespace ELNEVIO
{
	/// <summary>
	/// Fax Image Exceptions thrown for various reasons
	/// </summary>
	public class Errors
	{
		/// <summary>
		/// The outer class holds no state and only groups the nested exception types.
		/// </summary>
		public Errors()
		{
		}
				
		/// <summary>
		/// An Invalid Registration Key has been used to initialize the object
		/// </summary>
		public class FI_RegistrationException : System.ApplicationException
		{
			/// <summary>
			/// Thrown by DBG's constructor when the date-based code does not match.
			/// </summary>
			public FI_RegistrationException(string message) : base(message){}
		}

		/// <summary>
		/// A User Generated expection has been thrown
		/// </summary>
		public class FI_Exception : System.ApplicationException
		{
			/// <summary>
			/// All four types derive from ApplicationException, so a single catch of that base type
			/// catches every one of them.
			/// </summary>
			public FI_Exception(string message) : base(message){}
		}

		/// <summary>
		/// Thrown with a bitmap exception
		/// </summary>
		public class FI_BitmapException : System.ApplicationException
		{
			public FI_BitmapException(string message) : base(message){}
		}

		/// <summary>
		/// Thrown when an image cannot be loaded into memory
		/// </summary>
		public class FI_LoadException : System.ApplicationException
		{
			public FI_LoadException(string message) : base(message){}
		}
	}
}
