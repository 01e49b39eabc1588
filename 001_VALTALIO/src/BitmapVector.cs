using System;
using System.Drawing;
using System.Text;

namespace BITMAP
{
	/// <summary>
	/// A black and white picture, [x,y] true where black.
	/// </summary>
	public class BitmapVector
	{
		bool[,] mPixels ;

		public BitmapVector(bool[,] pPixels)
		{
			mPixels = pPixels ;
		}

		public Bitmap GetBitmap()
		{
			Bitmap lBitmap = new Bitmap(mPixels.GetLength(0),mPixels.GetLength(1)) ;
			for(int y = 0 ; y < lBitmap.Height ; y++)
			{
				for(int x = 0 ; x < lBitmap.Width ; x++)
				{
					lBitmap.SetPixel(x,y,mPixels[x,y] ? Color.Black : Color.White) ;
				}
			}
			return lBitmap ;
		}

		/// <summary>
		/// RTF text with a line per pixel row, "1" for black and "0" for white.
		/// </summary>
		public string PrintRTF()
		{
			StringBuilder lRTF = new StringBuilder(@"{\rtf1\ansi{\fonttbl{\f0\fmodern Courier New;}}\f0 ") ;
			for(int y = 0 ; y < mPixels.GetLength(1) ; y++)
			{
				for(int x = 0 ; x < mPixels.GetLength(0) ; x++)
				{
					lRTF.Append(mPixels[x,y] ? "1" : "0") ;
				}
				lRTF.Append("\\par\r\n") ;
			}
			return lRTF.Append("}").ToString() ;
		}
	}
}
