/*
 * Mutable record of a hole's bounding box, size, count and top, middle and bottom flags; Clear
 * returns every field to its initial value for reuse.
 */
namespace ELNEVIO
{	/// <summary>
	/// Summary description for HoleItem.
	/// </summary>
	public class HoleItem
	{
		public bool Top=false;
		public bool Middle=false;
		public bool Bottom=false;
		public int Count=0;
		public int Width=0;
		public int Height=0;
		public int X0=0;
		public int Y0=0;
		public int X1=0;
		public int Y1=0;
		//
		public HoleItem()
		{
		}
		//
		public void Clear()
		{
			Top=false;
			Middle=false;
			Bottom=false;
			Count=0;
			Width=0;
			Height=0;
			X0=0;
			Y0=0;
			X1=0;
			Y1=0;
		}		
	}
}
