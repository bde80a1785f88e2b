// Stand-in for the maker's neural network library (namespace FINET), which can't be had. Written
// from its callers in ELNEVIO with only the members they use: it loads a network from its file and
// propagates a '0'/'1' pattern forward; it does not train.
//
// File format, plain text: a first line "type inputs outputs scale" (type 0 upper, 1 lower,
// 2 numeric, 3 special), then one line per output: its bias and then one weight per input.
// Output k is 1 / (1 + e^-((bias + sum of weight * input) / scale)).
using System;
using System.IO;
using System.Linq;

namespace FINET
{
	public class BackPropagationNetwork
	{
		private readonly double mScale;
		private readonly double[][] mWeights;
		private double[] mInput;
		private double[] mOutput;
		private bool[] mDisqualified;

		public int NetworkType;

		/// <summary>Loads the network; a missing or broken file throws.</summary>
		public BackPropagationNetwork(int pZ, string pFileName)
		{
			if (pZ != DateTime.Now.Day * DateTime.Now.Month)
			{
				throw new Exception("FINET is not registered");
			}
			string[] lines = File.ReadAllLines(pFileName).Where(l => l.Trim().Length > 0).ToArray();
			int[] header = Numbers(lines[0]).Select(n => (int)n).ToArray();
			NetworkType = header[0];
			mScale = header[3];
			mInput = new double[header[1]];
			mWeights = new double[header[2]][];
			if (lines.Length != header[2] + 1)
			{
				throw new Exception("Network file " + pFileName + " does not hold " + header[2] + " outputs.");
			}
			for (int k = 0; k < mWeights.Length; k++)
			{
				mWeights[k] = Numbers(lines[k + 1]);
				if (mWeights[k].Length != mInput.Length + 1)
				{
					throw new Exception("Network file " + pFileName + " has a wrong number of weights.");
				}
			}
			mOutput = new double[mWeights.Length];
			mDisqualified = new bool[mWeights.Length];
		}

		private static double[] Numbers(string pLine)
		{
			return pLine.Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries)
				.Select(n => double.Parse(n, System.Globalization.CultureInfo.InvariantCulture)).ToArray();
		}

		public void InputOneBitPatternToNetwork(string pPattern)
		{
			if (pPattern.Length != mInput.Length)
			{
				throw new Exception("The pattern has " + pPattern.Length + " bits, the network takes " + mInput.Length + ".");
			}
			for (int j = 0; j < mInput.Length; j++)
				mInput[j] = pPattern[j] == '1' ? 1 : 0;
		}

		public void ForwardPropagateInputPattern()
		{
			for (int k = 0; k < mWeights.Length; k++)
			{
				double net = mWeights[k][0];
				for (int j = 0; j < mInput.Length; j++)
					net += mWeights[k][j + 1] * mInput[j];
				mOutput[k] = 1 / (1 + Math.Exp(-net / mScale));
			}
		}

		public int GetNetworkOutputWithHighestValue()
		{
			return Array.IndexOf(mOutput, mOutput.Max());
		}

		public double GetNetworkOutputWithHighestValueValue()
		{
			return mOutput.Max();
		}

		/// <summary>Clears what the last glyph left: outputs and disqualified winners.</summary>
		public void InitializeNetworkDescriptions()
		{
			mOutput = new double[mWeights.Length];
			mDisqualified = new bool[mWeights.Length];
		}

		/// <summary>The strongest output that is not disqualified, and its value.</summary>
		public int GetWinnerQualify(ref double pValue)
		{
			int winner = -1;
			for (int k = 0; k < mOutput.Length; k++)
				if (!mDisqualified[k] && (winner < 0 || mOutput[k] > mOutput[winner]))
					winner = k;
			pValue = winner < 0 ? 0 : mOutput[winner];
			return winner;
		}

		public void SetWinnerDisqualify(int pIndex)
		{
			mDisqualified[pIndex] = true;
		}
	}
}
