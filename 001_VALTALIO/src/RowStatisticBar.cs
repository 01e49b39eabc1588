using System;
using System.Collections;

namespace DIS
{
	/// <summary>
	/// One row of bars found by the scan. Items alternate white and black, begin with the space
	/// before the first bar and end on the last bar. The decoders cut the items into Characters.
	/// Sort() orders rows top to bottom, then left to right, with Sequence breaking ties.
	/// </summary>
	public class RowStatisticBar : IComparable
	{
		public int       Sequence        = 0 ;
		public int       Orientation     = 0 ;
		public int       X1              = 0 ;
		public int       Y1              = 0 ;
		public int       X2              = 0 ;
		public int       Y2              = 0 ;
		public int       Count           = 0 ;
		public int       BarCount        = 0 ;
		public bool      Deleted         = false ;
		public int       StatusCode      = 0 ;
		public string    StatusMessage   = "" ;
		public string    BarcodeValue    = "" ;
		public string    BarcodeRawValue = "" ;
		public int       CheckSum        = 0 ;
		public int       CheckSum2       = 0 ;
		public int       NarrowWidth     = -1 ;
		public ArrayList Items           = new ArrayList() ;
		public ArrayList Characters      = new ArrayList() ;

		public int CompareTo(object pObject)
		{
			RowStatisticBar lRS = (RowStatisticBar) pObject ;
			if(Y1 != lRS.Y1)
			{
				return Y1.CompareTo(lRS.Y1) ;
			}
			if(X1 != lRS.X1)
			{
				return X1.CompareTo(lRS.X1) ;
			}
			return Sequence.CompareTo(lRS.Sequence) ;
		}

		/// <summary>
		/// A bar or a space. TrueLeft and TrueRight are its first and last pixel column.
		/// </summary>
		public class Item
		{
			public int  Sequence  = 0 ;
			public bool Black     = false ;
			public int  Width     = 0 ;
			public int  X1        = 0 ;
			public int  Y1        = 0 ;
			public int  TrueLeft  = 0 ;
			public int  TrueRight = 0 ;
		}

		public class Character
		{
			public int       Sequence       = 0 ;
			public ArrayList CharacterItems = new ArrayList() ;
			public string    BinaryValues   = "" ;
			public string    CharacterValue = "" ;
			public char      CharacterUnit  = ' ' ;
			public int       CharacterType  = 0 ;
			public int       StatusCode     = 0 ;
			public string    StatusMessage  = "" ;
			public int       CheckSum       = 0 ;
			public int       NumberValue    = 0 ;
			public int       Parity         = 0 ;
			public bool      Even           = false ;
			public int       CharacterSet   = 0 ;
			public int       CharacterSet2  = 0 ;
			public int       CodeIndex      = 0 ;
			public int       ActionType     = 0 ;
			public int       ActionValue    = 0 ;
		}

		public class CharacterItem
		{
			public int  Sequence = 0 ;
			public int  Width    = 0 ;
			public bool Black    = false ;
			public bool Wide     = false ;
		}
	}
}
