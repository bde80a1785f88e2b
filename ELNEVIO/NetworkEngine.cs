/*
 * Maps a back-propagation network's output index to one character from one of four fixed character
 * sets, chosen by the type the loaded network reports. The constructor checks a registration
 * number, builds the special-character set, then loads the network from the given file, and the
 * lookup methods depend on all three steps.
 */
using System;
using FINET;

namespace ELNEVIO
{
	public sealed class NetworkEngine
	{
		public const int NETWORK_UPPER_CASE_CHARACTERS = 0;
		public const int NETWORK_LOWER_CASE_CHARACTERS = 1;
		public const int NETWORK_NUMERIC_CHARACTERS = 2;
		public const int NETWORK_SPECIAL_CHARACTERS = 3;
		private string mNetworkUpperCaseCharacters = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
		private string mNetworkLowerCaseCharacters = "abcdefghijklmnopqrstuvwxyz";
		private string mNetworkNumericCharacters = "0123456789";
		/// <summary>
		/// Filled by GetSpecial with the printable ASCII symbols from '!' to '~' that are neither
		/// letters nor digits.
		/// </summary>
		private string mNetworkSpecialCharacters;
		public BackPropagationNetwork mNN;
		/// <summary>
		/// Overwritten in the constructor with the loaded network's own type; this selects which
		/// set the lookups read.
		/// </summary>
		private int mNetworkType = NETWORK_UPPER_CASE_CHARACTERS;
		private int mErrorNumber = 0;
		private string mErrorMessage = "";



		public NetworkEngine(int pZ, string pFileName)
		{
			//####################################################
			//Constructor
			//####################################################
			try
			{
				
				// The caller must pass the current day of month multiplied by the month number, or
				// construction stops.
				if (pZ != DateTime.Now.Day * DateTime.Now.Month)
				{
					throw new Exception("Network engine is not registered");
				}

				GetSpecial();
				mNN = new BackPropagationNetwork(DateTime.Now.Day * DateTime.Now.Month ,pFileName);
				mNetworkType = mNN.NetworkType;

			}
			catch(Exception ex)
			{
				// Any failure, including one from loading the file, is rethrown with the same
				// registration message.
				this.mErrorNumber = -1;
				this.mErrorMessage = ex.Message;
				throw new Exception("Network engine is not registered");
			}
		}
		#region Helper Methods For Class

		private void GetSpecial()
		{
			
			string str = "";
			// The four ranges give 15, 7, 6 and 4 symbols, 32 in all, so index 0 is '!' and index
			// 31 is '~'.
			for (char i = (char)33; i <= (char)47; i++)  {
				str += i.ToString();
			}
			for (char i = (char)58; i <= (char)64; i++)    {
				str += i.ToString();
			}
			for (char i = (char)91; i <= (char)96; i++)    {
				str += i.ToString();
			}
			for (char i = (char)123; i <= (char)126; i++)    {
				str += i.ToString();
			}
			this.mNetworkSpecialCharacters = str;

		}
		#endregion
		#region Get Methods

		public string GetASCIIValue()
		{

			string result = "";

			// The strongest output's position is used directly as the index, so it must be below
			// the active set's length or Substring throws; with the numeric type, position 7
			// yields "7".
			int pos = this.mNN.GetNetworkOutputWithHighestValue();

			if (this.mNetworkType == NETWORK_UPPER_CASE_CHARACTERS)
			{
				result = this.mNetworkUpperCaseCharacters.Substring(pos,1);
			}
			if (this.mNetworkType == NETWORK_LOWER_CASE_CHARACTERS)
			{
				result = this.mNetworkLowerCaseCharacters.Substring(pos,1);
			}
			if (this.mNetworkType == NETWORK_NUMERIC_CHARACTERS)
			{
				result = this.mNetworkNumericCharacters.Substring(pos,1);
			}
			if (this.mNetworkType == NETWORK_SPECIAL_CHARACTERS)
			{
				result = this.mNetworkSpecialCharacters.Substring(pos,1);
			}

			// An unrecognised network type returns the empty string.
			return result;
		}
		public double GetNodeValue()
		{
			return mNN.GetNetworkOutputWithHighestValueValue();
		}
  /// <summary>
  /// Same mapping as the parameterless overload, but for an index the caller supplies.
  /// </summary>
  public string GetASCIIValue(int pIndex)
  {

   string result = "";

   switch (mNetworkType)
   {
    case NETWORK_UPPER_CASE_CHARACTERS:
     result = mNetworkUpperCaseCharacters.Substring(pIndex, 1);
     break;
    case NETWORK_LOWER_CASE_CHARACTERS:
     result = mNetworkLowerCaseCharacters.Substring(pIndex, 1);
     break;
    case NETWORK_NUMERIC_CHARACTERS:
     result = mNetworkNumericCharacters.Substring(pIndex, 1);
     break;
    case NETWORK_SPECIAL_CHARACTERS:
     result = mNetworkSpecialCharacters.Substring(pIndex, 1);
     break;
    default :
     break;
   }

   return result;
  }
  #endregion
		#region Properties

		public BackPropagationNetwork NN
		{
			get 
			{
				return this.mNN;
			}
		}
		public int ErrorNumber
		{
			get 
			{
				return mErrorNumber;
			}
		}
		public string ErrorMessage
		{
			get 
			{
				return mErrorMessage;
			}
		}
		public int NetworkType
		{
			get 
			{
				return this.mNetworkType;
			}
		}
		#endregion
		
		
	}
}
