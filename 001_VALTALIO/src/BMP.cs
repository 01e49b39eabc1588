using System;
using System.Drawing;
using Errors ;
using FISEG ;

namespace BITMAP
{
	/// <summary>
	/// Loads, scales and marks the images of the component, and hands the image to process to the
	/// Segment.
	/// </summary>
	public class BMP
	{
		Segment mSegment ;

		public BMP(ref Segment pSegment,int pKey)
		{
			mSegment = pSegment ;
		}

		public void SetBitmap(Bitmap pBitmap)
		{
			// Mono makes bitmaps without a resolution, which SetRegion passes on.
			if(pBitmap.HorizontalResolution <= 0 || pBitmap.VerticalResolution <= 0)
			{
				pBitmap.SetResolution(96,96) ;
			}
			mSegment.SegmentBitmap = pBitmap ;
		}

		/// <summary>
		/// Loads a tif, bmp, jpg or gif file as LoadBitmapFile does and hands the bitmap on as
		/// SetBitmap does.
		/// </summary>
		public Bitmap SetBitmapFile(string pFileName)
		{
			Bitmap lBitmap = LoadBitmapFile(pFileName) ;
			SetBitmap(lBitmap) ;
			return lBitmap ;
		}

		/// <summary>
		/// Loads an image file into a 32-bit bitmap that can be drawn on, and closes the file.
		/// </summary>
		public static Bitmap LoadBitmapFile(string pFileName)
		{
			try
			{
				Bitmap lBitmap ;
				using(Image lImage = Image.FromFile(pFileName))
				{
					lBitmap = new Bitmap(lImage) ;
				}
				return lBitmap ;
			}
			catch(Exception e)
			{
				throw new FI_LoadException("Unable to load " + pFileName + ". " + e.Message) ;
			}
		}

		/// <summary>
		/// A copy that fits pWidth x pHeight with its aspect ratio kept, at least 1 x 1. Null gives
		/// null.
		/// </summary>
		public Bitmap ScaleImage(Bitmap pBitmap,int pWidth,int pHeight)
		{
			if(pBitmap == null)
			{
				return null ;
			}
			double lScale = Math.Min((double) pWidth / pBitmap.Width,(double) pHeight / pBitmap.Height) ;
			return new Bitmap(pBitmap,Math.Max(1,(int) (pBitmap.Width * lScale)),Math.Max(1,(int) (pBitmap.Height * lScale))) ;
		}

		/// <summary>
		/// A copy whose dark pixels in the inclusive box are drawn dark red, which still scans as
		/// black.
		/// </summary>
		public Bitmap SetSampleColor(Bitmap pBitmap,int pX1,int pY1,int pX2,int pY2)
		{
			Bitmap lBitmap = new Bitmap(pBitmap) ;
			for(int y = pY1 ; y <= pY2 ; y++)
			{
				for(int x = pX1 ; x <= pX2 ; x++)
				{
					if(lBitmap.GetPixel(x,y).GetBrightness() < mSegment.Brightness)
					{
						lBitmap.SetPixel(x,y,Color.DarkRed) ;
					}
				}
			}
			return lBitmap ;
		}

		/// <summary>
		/// Component i of the last scan, cut from its black and white matrix.
		/// </summary>
		public BitmapVector OriginalSample(int i)
		{
			Rectangle lBox = (Rectangle) mSegment.CharacterList[i] ;
			bool[,] lPixels = new bool[lBox.Width,lBox.Height] ;
			for(int y = 0 ; y < lBox.Height ; y++)
			{
				for(int x = 0 ; x < lBox.Width ; x++)
				{
					lPixels[x,y] = mSegment.Matrix[lBox.X + x,lBox.Y + y] ;
				}
			}
			return new BitmapVector(lPixels) ;
		}
	}
}
