using System;
using System.Drawing;
using System.Windows.Forms;

namespace FIPIC
{
	/// <summary>
	/// Shows an image in the PictureBox it was made for, and keeps it as ImageOriginal.
	/// </summary>
	public class Render
	{
		PictureBox    mPictureBox ;
		public Bitmap ImageOriginal = null ;

		public Render(int pKey,PictureBox pPictureBox)
		{
			mPictureBox = pPictureBox ;
		}

		public void LoadPictureBox(Bitmap pBitmap)
		{
			ImageOriginal = pBitmap ;
			mPictureBox.Image = ImageOriginal ;
		}

		public void LoadPictureBox(string pFileName)
		{
			LoadPictureBox(BITMAP.BMP.LoadBitmapFile(pFileName)) ;
		}
	}
}
