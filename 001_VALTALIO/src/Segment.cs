using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using DIS ;
using Errors ;

namespace FISEG
{
	/// <summary>
	/// The image scan behind every decode. LoadSegmentMatrix turns the bitmap that BMP hands over
	/// into a black and white matrix. GetAllBars_Dynamic_ScanHorizontal finds its connected black
	/// components and groups the bar-shaped ones into the rows of BarList.
	/// </summary>
	public class Segment
	{
		/// <summary>
		/// A pixel is black when its brightness (0 to 1) is below this value.
		/// </summary>
		public double    Brightness    = 0.5 ;
		/// <summary>
		/// Components of fewer black pixels than this are dropped.
		/// </summary>
		public int       Despeckle     = 1 ;
		/// <summary>
		/// When set, the scan stops early.
		/// </summary>
		public bool      Abort         = false ;
		public ArrayList BarList       = new ArrayList() ;
		/// <summary>
		/// The box (a Rectangle) of each component of the last scan, at the index of its Sequence.
		/// </summary>
		public ArrayList CharacterList = new ArrayList() ;
		/// <summary>
		/// The components of the last scan: view 1 the bars, view 2 the rest.
		/// </summary>
		public DataView  SegmentDataView1 ;
		public DataView  SegmentDataView2 ;
		/// <summary>
		/// The image of the next scan, handed over by BMP.
		/// </summary>
		public Bitmap    SegmentBitmap = null ;
		/// <summary>
		/// [x,y] is true where the pixel is black.
		/// </summary>
		public bool[,]   Matrix        = null ;

		DataTable mComponents = new DataTable("Components") ;

		public Segment(int pKey)
		{
			mComponents.Columns.Add("Sequence",typeof(int)) ;
			mComponents.Columns.Add("X",typeof(int)) ;
			mComponents.Columns.Add("Y",typeof(int)) ;
			mComponents.Columns.Add("Height",typeof(int)) ;
			mComponents.Columns.Add("Width",typeof(int)) ;
			mComponents.Columns.Add("Pixels",typeof(int)) ;
			mComponents.Columns.Add("Bar",typeof(bool)) ;
			SegmentDataView1 = new DataView(mComponents,"Bar = true","Sequence",DataViewRowState.CurrentRows) ;
			SegmentDataView2 = new DataView(mComponents,"Bar = false","Sequence",DataViewRowState.CurrentRows) ;
		}

		public void LoadSegmentMatrix()
		{
			if(SegmentBitmap == null)
			{
				throw new FI_LoadException("No image to scan. Set an image before processing. ") ;
			}
			// A 32-bit copy reads the same whatever the format of the image.
			Bitmap lBitmap = new Bitmap(SegmentBitmap) ;
			int lWidth = lBitmap.Width ;
			int lHeight = lBitmap.Height ;
			BitmapData lData = lBitmap.LockBits(new Rectangle(0,0,lWidth,lHeight),ImageLockMode.ReadOnly,PixelFormat.Format32bppArgb) ;
			int lStride = lData.Stride / 4 ;
			int[] lPixels = new int[lStride * lHeight] ;
			Marshal.Copy(lData.Scan0,lPixels,0,lPixels.Length) ;
			lBitmap.UnlockBits(lData) ;
			lBitmap.Dispose() ;

			Matrix = new bool[lWidth,lHeight] ;
			for(int y = 0 ; y < lHeight && !Abort ; y++)
			{
				for(int x = 0 ; x < lWidth ; x++)
				{
					Matrix[x,y] = Color.FromArgb(lPixels[y * lStride + x]).GetBrightness() < Brightness ;
				}
			}
		}

		/// <summary>
		/// Adds one row to BarList for each group of bars that stand side by side with their tops
		/// level. A row's items begin with the space before its first bar and end on its last bar,
		/// so Count is twice BarCount.
		/// </summary>
		public void GetAllBars_Dynamic_ScanHorizontal()
		{
			BarList.Clear() ;
			CharacterList.Clear() ;
			mComponents.Clear() ;

			List<Rectangle> lBars = FindBars() ;
			lBars.Sort((pA,pB) => pA.X != pB.X ? pA.X.CompareTo(pB.X) : pA.Y.CompareTo(pB.Y)) ;
			List<List<Rectangle>> lRows = new List<List<Rectangle>>() ;
			foreach(Rectangle lBar in lBars)
			{
				if(Abort)
				{
					return ;
				}
				List<Rectangle> lRow = lRows.Find(pRow => Joins(pRow,lBar)) ;
				if(lRow == null)
				{
					lRow = new List<Rectangle>() ;
					lRows.Add(lRow) ;
				}
				lRow.Add(lBar) ;
			}

			foreach(List<Rectangle> lRow in lRows)
			{
				RowStatisticBar lRS = new RowStatisticBar() ;
				Rectangle lFirst = lRow[0] ;
				lRS.Sequence = BarList.Count ;
				lRS.X1 = lFirst.Left ;
				lRS.Y1 = lFirst.Top ;
				lRS.X2 = lRow[lRow.Count - 1].Right - 1 ;
				lRS.Y2 = lFirst.Bottom - 1 ;
				// The space before the first bar: the white pixels left of its top, at least 1.
				int lSpace = 0 ;
				while(lFirst.Left - lSpace > 0 && !Matrix[lFirst.Left - lSpace - 1,lFirst.Top])
				{
					lSpace++ ;
				}
				AddItem(lRS,false,lFirst.Left - Math.Max(1,lSpace),lFirst.Left - 1) ;
				for(int i = 0 ; i < lRow.Count ; i++)
				{
					if(i > 0)
					{
						AddItem(lRS,false,lRow[i - 1].Right,lRow[i].Left - 1) ;
					}
					AddItem(lRS,true,lRow[i].Left,lRow[i].Right - 1) ;
					lRS.Y1 = Math.Min(lRS.Y1,lRow[i].Top) ;
					lRS.Y2 = Math.Max(lRS.Y2,lRow[i].Bottom - 1) ;
				}
				BarList.Add(lRS) ;
			}
		}

		/// <summary>
		/// Finds the 4-connected black components, records each one that Despeckle keeps, and
		/// returns the boxes of the bar-shaped ones: at least twice as tall as wide.
		/// </summary>
		private List<Rectangle> FindBars()
		{
			int lWidth = Matrix.GetLength(0) ;
			int lHeight = Matrix.GetLength(1) ;
			bool[,] lSeen = new bool[lWidth,lHeight] ;
			Stack<Point> lStack = new Stack<Point>() ;
			List<Rectangle> lBars = new List<Rectangle>() ;

			for(int y = 0 ; y < lHeight && !Abort ; y++)
			{
				for(int x = 0 ; x < lWidth ; x++)
				{
					if(!Matrix[x,y] || lSeen[x,y])
					{
						continue ;
					}
					int lX1 = x, lY1 = y, lX2 = x, lY2 = y, lPixels = 0 ;
					Visit(lSeen,lStack,x,y) ;
					while(lStack.Count > 0)
					{
						Point lP = lStack.Pop() ;
						lPixels++ ;
						lX1 = Math.Min(lX1,lP.X) ;
						lX2 = Math.Max(lX2,lP.X) ;
						lY2 = Math.Max(lY2,lP.Y) ;
						Visit(lSeen,lStack,lP.X - 1,lP.Y) ;
						Visit(lSeen,lStack,lP.X + 1,lP.Y) ;
						Visit(lSeen,lStack,lP.X,lP.Y - 1) ;
						Visit(lSeen,lStack,lP.X,lP.Y + 1) ;
					}
					if(lPixels < Despeckle)
					{
						continue ;
					}
					Rectangle lBox = Rectangle.FromLTRB(lX1,lY1,lX2 + 1,lY2 + 1) ;
					bool lBar = lBox.Height >= lBox.Width * 2 ;
					mComponents.Rows.Add(CharacterList.Count,lBox.X,lBox.Y,lBox.Height,lBox.Width,lPixels,lBar) ;
					CharacterList.Add(lBox) ;
					if(lBar)
					{
						lBars.Add(lBox) ;
					}
				}
			}
			return lBars ;
		}

		private void Visit(bool[,] pSeen,Stack<Point> pStack,int pX,int pY)
		{
			if(pX >= 0 && pY >= 0 && pX < pSeen.GetLength(0) && pY < pSeen.GetLength(1) && Matrix[pX,pY] && !pSeen[pX,pY])
			{
				pSeen[pX,pY] = true ;
				pStack.Push(new Point(pX,pY)) ;
			}
		}

		/// <summary>
		/// A bar joins a row when its top is level with the row's last bar and the space between
		/// them is at most 7 times the narrowest bar, so a wide quiet zone ends the row.
		/// </summary>
		private bool Joins(List<Rectangle> pRow,Rectangle pBar)
		{
			Rectangle lLast = pRow[pRow.Count - 1] ;
			int lNarrow = pBar.Width ;
			foreach(Rectangle lBar in pRow)
			{
				lNarrow = Math.Min(lNarrow,lBar.Width) ;
			}
			int lSpace = pBar.Left - lLast.Right ;
			return Math.Abs(pBar.Top - lLast.Top) <= Math.Max(2,lLast.Height / 10) && lSpace > 0 && lSpace <= lNarrow * 7 ;
		}

		private void AddItem(RowStatisticBar pRS,bool pBlack,int pLeft,int pRight)
		{
			RowStatisticBar.Item lItem = new RowStatisticBar.Item() ;
			lItem.Sequence  = pRS.Items.Count ;
			lItem.Black     = pBlack ;
			lItem.Width     = pRight - pLeft + 1 ;
			lItem.X1        = pLeft ;
			lItem.Y1        = pRS.Y1 ;
			lItem.TrueLeft  = pLeft ;
			lItem.TrueRight = pRight ;
			pRS.Items.Add(lItem) ;
			pRS.Count++ ;
			if(pBlack)
			{
				pRS.BarCount++ ;
			}
		}
	}
}
