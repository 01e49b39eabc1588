using System;

namespace Errors
{
	/// <summary>
	/// A failure while processing a barcode image.
	/// </summary>
	public class FI_Exception : Exception
	{
		public FI_Exception(string pMessage) : base(pMessage)
		{
		}
	}

	/// <summary>
	/// A failure while setting up the component or loading an image or region.
	/// </summary>
	public class FI_LoadException : Exception
	{
		public FI_LoadException(string pMessage) : base(pMessage)
		{
		}
	}

	/// <summary>
	/// A failure while drawing a bitmap.
	/// </summary>
	public class FI_BitmapException : Exception
	{
		public FI_BitmapException(string pMessage) : base(pMessage)
		{
		}
	}
}
