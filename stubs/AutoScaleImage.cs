// Stand-in for the vendor's registration check (outside code that cannot be had here). It keeps
// the registration values as they are set and never verifies them: Registered, QuickVerify() and
// Verify() are always false, so the component stays in its demo mode.
namespace BribeDor
{
	public class AutoScaleImage
	{
		public string ProductName       = "" ;
		public string CustomerName      = "" ;
		public string OrderID           = "" ;
		public string RegistrationCodes = "" ;

		public AutoScaleImage(int pKey)
		{
		}

		public bool Registered
		{
			get{return false ;}
		}

		public bool QuickVerify()
		{
			return false ;
		}

		public bool Verify()
		{
			return false ;
		}
	}
}
