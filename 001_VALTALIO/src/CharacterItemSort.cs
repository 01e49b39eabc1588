using System;
using System.Collections;
using DIS ;

namespace FISEG
{
	/// <summary>
	/// Orders the items of a character. 0: by Sequence. 1: widest first, ties by Sequence.
	/// </summary>
	public class CharacterItemSort : IComparer
	{
		int mSortType = 0 ;

		public CharacterItemSort(int pSortType)
		{
			mSortType = pSortType ;
		}

		public int Compare(object pX,object pY)
		{
			RowStatisticBar.CharacterItem lX = (RowStatisticBar.CharacterItem) pX ;
			RowStatisticBar.CharacterItem lY = (RowStatisticBar.CharacterItem) pY ;
			if(mSortType == 1 && lX.Width != lY.Width)
			{
				return lY.Width.CompareTo(lX.Width) ;
			}
			return lX.Sequence.CompareTo(lY.Sequence) ;
		}
	}
}
