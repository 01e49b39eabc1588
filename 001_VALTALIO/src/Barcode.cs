/*
 * Decodes one-dimensional barcodes in a bitmap into text for a Windows Forms component.
 * ProcessGeneric runs a fixed pipeline: calls on SG fill SG.BarList with RowStatisticBar rows of
 * black and white width items, and MergeBarcodes joins rows split by a small gap. The decoder
 * chosen by BarcodeType then groups each row's Items into Characters, turns widths into bit or W/N
 * strings, looks them up in a table, checks start, stop and checksum characters, and writes
 * BarcodeValue and a status onto the row. SetText gathers every row's value into mText and
 * mResults, which Text and Results return only when AS.QuickVerify passes. Work runs either
 * synchronously through Process or on a worker thread from Process_Start, and both share
 * mProgress, mAbort and the thread-error fields with the caller.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Configuration.Assemblies;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Threading;
using System.Data.OleDb;
using System.Diagnostics;
using System.Text;

using BribeDor;
using Errors;
using DIS ;
using FIPIC;
using BITMAP;
using DEBUG ;
using FISEG;

namespace VALTALIO
{
	/// <summary>
	/// State for a run lives in instance fields and in the rows of SG.BarList, so each run replaces
	/// the text and results of the one before it.
	/// </summary>
	public sealed class Barcode : System.ComponentModel.Component
	{

		/// <summary>
		/// Values 103 to 106 are the positions of the start and stop patterns in mCode128. The
		/// three start values also serve as the character-set identifiers kept in
		/// Character.CharacterSet and CharacterSet2. START_A doubles as the modulus 103 in
		/// CalculateCheckSum_Code128.
		/// </summary>
		private const int	START_A	= 103 ;
		private const int	START_B	= 104 ;
		private const int	START_C	= 105 ;
		private const int	STOP_CHARACTER	= 106 ;
		/// <summary>
		/// InterpretExtended_Code39 joins any of these characters with the character after it into
		/// a two-character pair, which GetCharacterExtended_Code39 then looks up.
		/// </summary>
		private const string SHIFT_CHARACTERS	= "/+%$" ;

		/// <summary>
		/// Created only when ExtendedPictureBox is given a non-null box. Both LoadPictureBox
		/// overloads call it, so that property has to be set first.
		/// </summary>
		public FIPIC.Render PictureBox ;

		/// <summary>
		/// Built with the product of the current day and month, the same value passed to SG, DB and
		/// BM. Its QuickVerify result decides whether Text, Results and several diagnostic views
		/// give real data.
		/// </summary>
		AutoScaleImage AS                   = new AutoScaleImage(DateTime.Now.Day*DateTime.Now.Month);

		/// <summary>
		/// SetBarcodeTypes uses the numeric value of this field as the combo-box index, so the enum
		/// order and the item order there must stay in step.
		/// </summary>
		Barcode.BarcodeTypes mBarcodeType   = Barcode.BarcodeTypes.Code39;
		string           mBitmapImageFile   = "";
		/// <summary>
		/// The image being worked on. Assign it through BitmapImage so that BM receives it as well;
		/// SetSampleColor and BitmapImageFile also replace it.
		/// </summary>
		System.Drawing.Bitmap mBitmap       = null;
		System.Windows.Forms.PictureBox mPictureBox = null;
		string           mText              = "";
		/// <summary>
		/// Holds one entry per row of SG.BarList after SetText runs. Count reads its Length, so
		/// SetText or Results must have run before Count is used.
		/// </summary>
		string[]         mResults           = null;

		/// <summary>
		/// Created in InitializeBarcode. SG must exist before DB and BM, because both receive it by
		/// reference.
		/// </summary>
		FISEG.Segment SG ;
		BMP           BM ;
		DBG           DB ;

		/// <summary>
		/// Filled once by Initialize_Code128 with 107 entries whose list index equals their
		/// CodeValue. GetBarcodeValue_Code128 and CalculateCheckSum_Code128 depend on that when
		/// they index the list by Character.CodeIndex.
		/// </summary>
		ArrayList      mCode128         = new ArrayList() ;	
		ArrayList      mEAN13_Encoding  = new ArrayList() ;	

		/// <summary>
		/// With No, the Code93, Code128 and 2of5 checksum steps return early and Code39 skips its
		/// check. Only Yes runs the comparison.
		/// </summary>
		CheckSums      mCheckSum = Barcode.CheckSums.No ;
		/// <summary>
		/// Written in place of characters that cannot be translated. The ErrorCharacter setter
		/// turns a zero character into '*'.
		/// </summary>
		char           mErrorCharacter = '?' ;
		/// <summary>
		/// The Brightness setter passes this to SG as the decimal "0." followed by the value, so
		/// the default 5 becomes 0.5.
		/// </summary>
		int            mBrightness = 5 ;
		int            mDespeckle  = 1 ;

		/// <summary>
		/// When true, each decoder writes row and character detail to the console after decoding.
		/// </summary>
		bool           mDebug             = false ;
		bool           mEAN_Encoding_Initialized = false ;
		/// <summary>
		/// Makes Initialize_Code128 build the table only once per instance.
		/// </summary>
		bool           mCode128Initialized = false ;

		/// <summary>
		/// Set to 0 when a run starts and to 100 in ProcessGeneric's finally block. No step in
		/// between changes it.
		/// </summary>
		int            mProgress      = 0 ;
		/// <summary>
		/// Set by Process_Abort or the Abort property. While true, ProcessGeneric and Process
		/// swallow exceptions instead of throwing or recording them.
		/// </summary>
		bool           mAbort         = false ;
		bool           mThreadError   = false ;
		string         mThreadErrorMessage = "" ;
		/// <summary>
		/// True only for runs started through Process_Start. ProcessGeneric uses it to choose
		/// between throwing an error and storing it in mThreadError and mThreadErrorMessage.
		/// </summary>
		bool           mThreadProcessing = false ;
		public Thread  Process_Thread ;


		/// <summary>
		/// Designer container, created in InitializeComponent and released in Dispose.
		/// </summary>
		private System.ComponentModel.Container components = null;

        /// <summary>
        /// Registers the component with the designer container before building the helpers, so the
        /// container owns its disposal.
        /// </summary>
        public Barcode(System.ComponentModel.IContainer container)
        {
            container.Add(this);
            InitializeComponent();
            InitializeBarcode();
        }

		public Barcode()
		{
			InitializeComponent();
			InitializeBarcode();
		}
		/// <summary>
		/// Passes the same day-times-month value to every helper. Any failure comes back as
		/// FI_LoadException, so a caller sees one exception type from either constructor.
		/// </summary>
		private void InitializeBarcode()
		{
			try
			{
				SG = new FISEG.Segment(DateTime.Now.Day*DateTime.Now.Month);
				DB = new DBG(ref AS,ref SG,DateTime.Now.Day*DateTime.Now.Month) ;
				BM = new BMP(ref SG,DateTime.Now.Day*DateTime.Now.Month);

			}
			catch(Exception e)
			{
				throw new Errors.FI_LoadException("Error initializing Barcode. " + e.Message) ;
			}

		}
		// *******************************************************
		// *******************************************************
		// *****                                             *****
		// *****             Chez - Registration             *****
		// *******************************************************
		// *******************************************************

		public string Chez2(object pC,int pZ,ref bool pV)
		{
			// Every exception in the try block, including the two FI_LoadExceptions thrown inside
			// it, a failed cast of pC to Form, a caption shorter than 55 characters, or a null
			// Tag, is replaced by a single FI_LoadException from the catch. The form is checked
			// against fixed values for its name, control and MDI child counts, caption prefix and
			// Tag text, together with AS.OrderID, and pZ must equal today's day times month times
			// year.
			bool lChez1   = false;
			bool lChez2   = false;
			int  lChez2Returncode = -1 ;
			string LOCR   = " " ;
			pV = false ;

			try
			{
				Form lUR = (Form)pC;
				if(lUR == null)
				{
					throw new FI_LoadException("Invalid registration keys. ") ;					
				}
				if(AS.OrderID!="777" ||
					pZ        !=DateTime.Now.Day*DateTime.Now.Month*DateTime.Now.Year    ||
					lUR.Name.ToString().Trim()!="BribeDor"                               ||
					lUR.Controls.Count!=4                                                ||
					lUR.MdiChildren.Length!=4                                            ||
					lUR.Text.Substring(0,55)!="OCRFolder - www.BribeDor.example - Multiple Images to ASCII"    ||
					lUR.Tag.ToString().Trim()!="This is an BribeDor Application. It is proprietary software of www.BribeDor.example, a division of Example Works, and protected by copyright. Distribution of this software in any form is a violation of copyright."
				)
				{
					throw new FI_LoadException("Invalid registration keys. ") ;					
				}
				// A registered AS skips both verification calls and is treated as lChez1 false,
				// lChez2 true. That gives return code 1 below.
				if(AS.Registered == true)
				{
					lChez1 = false ;
					lChez2 = true ;
				}
				else
				{
					lChez1 = AS.QuickVerify();
					lChez2 = AS.Verify();
				}
			}
			catch(Exception)
			{
				throw new FI_LoadException("ELNEVIO is not registered. ") ;					
			}
			finally
			{
				// Maps the two flags to a code. (false, true) gives 1, (false, false) gives 0, and
				// lChez1 true gives -1. Codes 0 and 1 return mText, and only code 1 sets pV to
				// true. Code -1 leaves the single-space default. After an exception the finally
				// block still runs, but the exception propagates and nothing is returned.
				if(lChez1 == false && lChez2 != false)
				{
					lChez2Returncode = 1;
				}
				else
				{
					if(lChez1 == false && lChez2 == false)
					{
						lChez2Returncode = 0 ;
					}
					else
					{
						if(lChez1 == true)
						{
							lChez2Returncode = -1 ;
						}
					}
				}
				if(lChez2Returncode >= 0)
				{
					LOCR = mText ;
				}
				if(lChez2Returncode == 1)
				{
					pV = true ;
				}
			}
			return LOCR ;
		}
	
		// *******************************************************
		// *******************************************************
		// *****                                             *****
		// *****             Interface Methods               *****
		// *******************************************************
		// *******************************************************
		public Thread Process_Start()
		{
			// Resets every shared flag, including SG.Abort, before the thread starts, so an
			// earlier abort or error cannot end or taint the new run. The caller receives the
			// thread and can poll Progress until it reaches 100, then read ThreadError and
			// ThreadErrorMessage. If creating or starting the thread fails, the error is stored in
			// those fields and null is returned.
			try
			{
				mAbort = false;
				SG.Abort = false;
				mProgress = 0 ;
				mThreadProcessing = true ;
				mThreadError    = false;
				mThreadErrorMessage = "";
				Process_Thread = new Thread(new ThreadStart(ProcessGeneric)) ;
				Process_Thread.Start();
				return Process_Thread;
			}
			catch(Exception lE)
			{
				mThreadError          = true ;
				mThreadErrorMessage   = "Error processing OCR. " + lE.Message ;
				return null;
			}
		}

		/// <summary>
		/// Only raises the two abort flags; the thread is not joined or interrupted here. Once
		/// mAbort is set, ProcessGeneric's catch block records nothing, so an aborted run ends with
		/// Progress at 100 and ThreadError false.
		/// </summary>
		public void Process_Abort(Thread pThread)
		{
			mAbort = true ;
			SG.Abort = true ;
		}

		/// <summary>
		/// Synchronous entry point. Clearing mThreadProcessing makes ProcessGeneric throw its
		/// errors, and here they are wrapped again as FI_Exception unless an abort was requested.
		/// </summary>
		public void Process()
		{
			try
			{
				mThreadProcessing = false ;
				mThreadError = false ;
				mThreadErrorMessage = "" ;
				ProcessGeneric();
			}
			catch(Exception e)
			{
				if(mAbort != true)
				{
					throw new Errors.FI_Exception("Error processing Barcode: " + e.Message) ;
				}
			}
		}

		/// <summary>
		/// Both Process and the worker thread run this. The order is fixed: SG's character list is
		/// cleared, the segment matrix is loaded, bars are scanned horizontally, split rows are
		/// merged, and only then does the symbology decoder read SG.BarList. Each decoder case is
		/// followed by SetText, so the text is refreshed only after a successful decode.
		/// </summary>
		public void ProcessGeneric()
		{
			try
			{
				SG.Abort = false ;
				mProgress = 0 ;

				SG.CharacterList.Clear() ;
				SG.LoadSegmentMatrix() ;
				SG.GetAllBars_Dynamic_ScanHorizontal() ;
				MergeBarcodes() ;
				switch(mBarcodeType)
				{
						
					// Code39 and Code39Extended share one decoder. Process_Code39 reads
					// mBarcodeType to decide whether to apply the extended pair table.
					case Barcode.BarcodeTypes.Code39:
					case Barcode.BarcodeTypes.Code39Extended:
						Process_Code39() ;
						SetText() ;
						break ;
					// All four Code128 variants share one decoder. The variant only picks the
					// character set in force before the symbol's own start character is read,
					// through GetDefaultCharacterSet_Code128.
					case Barcode.BarcodeTypes.Code128:
					case Barcode.BarcodeTypes.Code128A:
					case Barcode.BarcodeTypes.Code128B:
					case Barcode.BarcodeTypes.Code128C:
						Process_Code128() ;
						SetText() ;
						break ;
					case Barcode.BarcodeTypes.Standard2of5:
						Process_2of5() ;
						SetText() ;
						break;
					case Barcode.BarcodeTypes.Interleaved2of5:
						Process_2of5Int() ;
						SetText() ;
						break;
					case Barcode.BarcodeTypes.Code93:
						Process_Code93() ;
						SetText() ;
						break ;
					case Barcode.BarcodeTypes.Codabar:
						Process_Codabar() ;
						SetText() ;
						break ;
					// EAN_13 and UPC_A share one decoder. GetBarcodeValue_EAN13 adds the derived
					// system digit only for EAN_13, so a UPC_A result is one digit shorter.
					case Barcode.BarcodeTypes.EAN_13:
					case Barcode.BarcodeTypes.UPC_A:
						Process_EAN13() ;
						SetText() ;
						break ;
					default:
						throw new Errors.FI_Exception("Unknown Barcode type") ;
				}
			}
			catch(Exception e)
			{
				// A synchronous run that was not aborted rethrows the error. A threaded run that
				// was not aborted stores it for the caller. An aborted run drops it in both cases.
				if(mAbort != true && mThreadProcessing != true)
				{
					throw new Errors.FI_Exception("Error processing OCR: " + e.Message) ;
				}
				if(mAbort != true)
				{
					mThreadError          = true ;
					mThreadErrorMessage   = "Error processing OCR. " + e.Message ;
				}
			}
			finally
			{
				// Runs on success, failure and abort alike, so a caller polling Progress always
				// sees 100 when the work ends.
				mProgress = 100 ;
			}
		}

		/// <summary>
		/// The twelve items are added in the numeric order of BarcodeTypes (Code39 = 0 to UPC_A =
		/// 11), which is what lets the cast on SelectedIndex select the current type. Adding a type
		/// means adding it in both places at the same position.
		/// </summary>
		public System.Windows.Forms.ComboBox SetBarcodeTypes(System.Windows.Forms.ComboBox pComboBox)
		{
			try
			{
				pComboBox.Items.Clear() ;
				pComboBox.Items.Add("Code39") ;
				pComboBox.Items.Add("Code39 Extended") ;
				pComboBox.Items.Add("Code128") ;
				pComboBox.Items.Add("Code128A") ;
				pComboBox.Items.Add("Code128B") ;
				pComboBox.Items.Add("Code128C") ;
				pComboBox.Items.Add("2of5 Standard") ;
				pComboBox.Items.Add("2of5 Interleaved") ;
				pComboBox.Items.Add("Code93") ;
				pComboBox.Items.Add("Codabar") ;
                pComboBox.Items.Add("EAN-13");
                pComboBox.Items.Add("UPC-A");
				pComboBox.SelectedIndex = (int) mBarcodeType ;
				return pComboBox ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Loads the image into the render object, then takes its unaltered original through the
		/// BitmapImage setter so BM is given the same bitmap.
		/// </summary>
		public void	LoadPictureBox(System.Drawing.Bitmap pBitmap)
		{
			PictureBox.LoadPictureBox(pBitmap);
			BitmapImage  = PictureBox.ImageOriginal ;
		}
    
		public void	LoadPictureBox(string pFileName)
		{
			PictureBox.LoadPictureBox(pFileName);
			BitmapImage  = PictureBox.ImageOriginal ;
		}
		/// <summary>
		/// Thin wrapper that turns any error from BM.ScaleImage into FI_Exception.
		/// </summary>
		public System.Drawing.Bitmap ScaleImage(System.Drawing.Bitmap pBitmap,int pWidth,int pHeight)
		{
			try
			{
				return BM.ScaleImage(pBitmap,pWidth,pHeight) ;

			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}

		}

		/// <summary>
		/// Crops the current image to a rectangle and makes the crop the working image. Each side
		/// is checked against the image on its own: for a 100 by 50 image, origin (10, 5) with size
		/// 90 by 45 passes, while a zero width, a negative origin or an origin at x = 100 fails.
		/// </summary>
		public void SetRegion(int pX,int pY,int pWidth,int pHeight)
		{
			try
			{
				System.Drawing.Rectangle lR ;

				if(mBitmap == null)
				{
					throw new Errors.FI_LoadException("Image does not exist. ") ;
				}
				if(pWidth == 0                   ||
					pHeight== 0                   ||
					pX       < 0                  ||
					pY       < 0                  ||
					pX       >  mBitmap.Width  -1 ||
					pY       >  mBitmap.Height -1 ||
					pWidth   >  mBitmap.Width     ||
					pHeight  >  mBitmap.Height)
				{
					throw new Errors.FI_LoadException("Invalid Region parameters. ") ;
				}
				lR = new Rectangle(pX,pY,pWidth,pHeight);
				System.Drawing.Bitmap bmOut = new Bitmap(lR.Width,lR.Height);
				// Copies the source DPI so the crop keeps its physical scale for later processing.
				bmOut.SetResolution(mBitmap.HorizontalResolution,mBitmap.VerticalResolution);
				// Create graphics object for alteration.
				System.Drawing.Graphics g = Graphics.FromImage(bmOut);

				// Draw portion of image to new graphics object. Dimensions help determine
				// portion of image to grab.
				g.DrawImage(mBitmap, 0, 0, lR, GraphicsUnit.Pixel);
				// Drawing the source rectangle at (0, 0) of the new bitmap copies exactly that
				// region. Assigning through BitmapImage then hands the crop to BM, so later
				// processing sees only the region.
				g.Dispose();

				// Update picturebox with newly drawn image.
				BitmapImage = bmOut;
			}
			catch(Exception e)
			{
				throw new Errors.FI_LoadException("Error setting regions. " + e.Message) ;
			}
		}
        /// <summary>
        /// Returns a 1 by 1 placeholder when QuickVerify fails. Otherwise it returns BM's sample i
        /// as a bitmap.
        /// </summary>
        public Bitmap OriginalSample(int i)
        {
            try
            {
                if (AS.QuickVerify() == false)
                {
                    return new Bitmap(1, 1);
                }

                return BM.OriginalSample(i).GetBitmap();
            }
            catch (Exception e)
            {
                throw new Errors.FI_Exception(e.Message);
            }
        }

        /// <summary>
        /// Text counterpart of OriginalSample. It returns BM's sample i as rich text, or a fixed
        /// notice when QuickVerify fails.
        /// </summary>
        public string OriginalSampleString(int i)
        {
            try
            {
                if (AS.QuickVerify() == false)
                {
                    return "Not available with Demo version";
                }

                return BM.OriginalSample(i).PrintRTF();
            }
            catch (Exception e)
            {
                throw new Errors.FI_Exception(e.Message);
            }
        }
		/// <summary>
		/// Fills the list view through DB in three steps: initialise, set the third header layout,
		/// load rows. Unlike the two overloads below, it is not gated by QuickVerify.
		/// </summary>
		public void SetListView(ListView pList)
		{
			try
			{
				DB.InitializeListView(pList);
				DB.SetListViewHeaders3(pList);
				DB.LoadBarListView3(pList);
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Does nothing when QuickVerify fails. Otherwise it loads rows from both of SG's segment
		/// data views into the same list, one view after the other.
		/// </summary>
		public void SetListView1(ListView pList)
		{
			try
			{
				if(AS.QuickVerify() == false)
				{
					return ;
				}
				DB.InitializeListView(pList);
				DB.SetListViewHeaders1(pList);
				DB.LoadBarListView(pList,SG.SegmentDataView1);
				DB.LoadBarListView(pList,SG.SegmentDataView2);
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		public void SetListView2(ListView pList)
		{
			try
			{
				if(AS.QuickVerify() == false)
				{
					return ;
				}
				DB.InitializeListView(pList);
				DB.SetListViewHeaders2(pList);
				DB.LoadBarListView2(pList);
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Reads a bar's rectangle from list columns: column 3 is X1, column 4 is Y1, column 6 is a
		/// width and column 5 a height. For example X1 = 10 with width 5 gives X2 = 10 + 5 - 1 =
		/// 14. Text that is not a number makes int.Parse throw, which is wrapped as FI_Exception.
		/// </summary>
		public System.Drawing.Bitmap SetSampleColor(ListViewItem pItem)
		{
			try
			{
				int lX1 = int.Parse(pItem.SubItems[3].Text);
				int lY1 = int.Parse(pItem.SubItems[4].Text);
				int lX2 = int.Parse(pItem.SubItems[6].Text) + lX1 - 1;
				int lY2 = int.Parse(pItem.SubItems[5].Text) + lY1 - 1;

				mBitmap = BM.SetSampleColor(mBitmap,lX1,lY1,lX2,lY2);
				return mBitmap ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Same as the ListViewItem overload, but the corner coordinates are given directly. BM's
		/// result replaces mBitmap and is returned.
		/// </summary>
		public System.Drawing.Bitmap SetSampleColor(int X1,int Y1,int X2,int Y2)
		{
			try
			{
				if(AS.QuickVerify() == false)
				{
					new Bitmap(1,1);
				}
				mBitmap = BM.SetSampleColor(mBitmap,X1,Y1,X2,Y2);
				return mBitmap ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Decodes Codabar rows. Every eighth item, at index 0, 8, 16 and so on, is skipped and
		/// starts a new character, so each character is built from the seven items after it. Item
		/// widths then become a bit string: 1 for black, 0 for white, doubled when the item is at
		/// least twice the row's narrowest width. Character Sequence numbers keep counting across
		/// rows.
		/// </summary>
		private void Process_Codabar()
		{
			int lSequence = 0 ;
			int lSequence2 = 0 ;
			int lNarrow = 0 ;
			string lCharacter = "" ;
			int lCount = 0 ;

			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;
				RowStatisticBar lRS = null ;

				// Sorting uses the rows' own comparison, which fixes the order of rows in the
				// results.
				SG.BarList.Sort() ;

				for(int h = 0 ; h < SG.BarList.Count ; h++)
				{
					lRS = (RowStatisticBar) SG.BarList[h] ;
					// Rows that fail the bar-count test are only flagged Deleted. They stay in
					// BarList, and SetText still reports them.
					if(!IsValid_Codabar(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Invalid Barcode"  ;
						continue;
					}

					for(int i = 0 ; i < lRS.Count ; i ++)
					{
						// break on start/stop*
						if(i % 8 == 0)
						{
							// The item at this index is consumed by the increment and never added
							// to a character. lSequence2 restarts at -1 so the first kept item is
							// numbered -1.
							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lSequence2 = -1 ;
							lRS.Characters.Add(lCH) ;
							i++ ;
						}
						lITM = (RowStatisticBar.Item) lRS.Items[i];
						lCI = new RowStatisticBar.CharacterItem();
						lCI.Sequence  = lSequence2++;
						lCI.Width     = lITM.Width;
						lCI.Black     = lITM.Black;
						lCH.CharacterItems.Add(lCI);
					}

					// One narrow width per row, the smallest item width, is the unit for every
					// character. A row whose narrowest item is an unusually thin sliver makes
					// everything else look wide.
					lNarrow = FindNarrow(lRS) ;

					lCharacter = "" ;
					lCount = lRS.Characters.Count ;
					for(int i = 0 ; i < lCount ; i ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
						lCH.BinaryValues = "" ;
						int lCharacterItemCount = lCH.CharacterItems.Count;
						for(int j = 0 ; j < lCharacterItemCount; j++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;
							lCharacter = "0" ; // White
							if(lCI.Black == true)
							{
								lCharacter = "1" ; // Black
							}
							// Example with a narrowest width of 3: a black item 7 wide gives "11",
							// a white item 4 wide gives "0".
							if(lCI.Width >= lNarrow * 2)   // It is wide
							{
								lCharacter = lCharacter + lCharacter ;
							}
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lCharacter.Trim();
						}
						GetCharacter_Codabar(ref lCH) ;
					}
					// The value includes the start and stop letters A to D, because every
					// character is appended whatever its type.
					lRS.BarcodeValue = "" ;
					for(int i = 0 ; i < lCount ; i ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
						lRS.BarcodeValue = lRS.BarcodeValue + lCH.CharacterValue ;
					}
					if(mDebug)
					{
						PrintRS();
						PrintBarcodeCodeDetail();
					}
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Accepts only bar counts that are multiples of 4 and at least 12, so 12 and 16 pass while
		/// 14 and 8 fail.
		/// </summary>
		private bool IsValid_Codabar(RowStatisticBar pRS)
		{
			try
			{
				if((pRS.BarCount % 4 == 0) &&
					(pRS.BarCount >= 12 ))
				{
					return true ;
				}
				return false ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}

		/// <summary>
		/// Looks up the full bit string. A to D are typed StartCharacter wherever they appear. An
		/// unmatched string keeps mErrorCharacter as the value and gets Unable_To_Translate, and
		/// that status is also returned.
		/// </summary>
		private int GetCharacter_Codabar(ref RowStatisticBar.Character pCH)
		{
			RowStatisticBar.Character lC = pCH ;
			char lChr = mErrorCharacter ;
			int	lCharType = (int) CharacterTypes.DataCharacter ;			

			lC.StatusCode = (int) StatusCodes.No_Error ;

			try
			{
				switch(lC.BinaryValues)
				{
					case "101010011": 		lChr = '0'; 		break;
					case "101011001": 		lChr = '1'; 		break;
					case "101001011": 		lChr = '2'; 		break;
					case "110010101": 		lChr = '3'; 		break;
					case "101101001": 		lChr = '4'; 		break;
					case "110101001": 		lChr = '5'; 		break;
					case "100101011": 		lChr = '6'; 		break;
					case "100101101": 		lChr = '7'; 		break;
					case "100110101": 		lChr = '8'; 		break;
					case "110100101": 		lChr = '9'; 		break;
					case "101001101": 		lChr = '-'; 		break;
					case "101100101": 		lChr = '$'; 		break;
					case "1101011011": 		lChr = ':'; 		break;
					case "1101101011": 		lChr = '/'; 		break;
					case "1101101101": 		lChr = '.'; 		break;
					case "1011011011": 		lChr = '+'; 		break;
					case "1011001001": 		lChr = 'A'; lCharType = (int) CharacterTypes.StartCharacter ; break;
					case "1001001011": 		lChr = 'B'; lCharType = (int) CharacterTypes.StartCharacter ; break;
					case "1010010011": 		lChr = 'C'; lCharType = (int) CharacterTypes.StartCharacter ; break;
					case "1010011001": 		lChr = 'D'; lCharType = (int) CharacterTypes.StartCharacter ; break;
					default:
						lC.StatusCode = (int) StatusCodes.Unable_To_Translate ;
						lC.StatusMessage = "Invalid character" ;
						break;
				}
				lC.CharacterValue  = lChr.ToString();
				lC.CharacterType   = lCharType;
				return lC.StatusCode ;
			}
			catch(Exception e)
			{
				lC.StatusCode = (int) StatusCodes.Unable_To_Translate ;
				lC.StatusMessage = "Invalid character" ;
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Decodes Code93 rows. The first and last items are dropped, and the remaining items are
		/// grouped six per character. Each item becomes 1 to 4 modules through GetBinary with the
		/// row's narrowest width. The steps after the table lookup must stay in order:
		/// CheckStartStop retypes the '*' characters, CalculateCheckSum retypes the two check
		/// characters so GetBarcodeValue leaves them out, and the extended-pair table then
		/// reinterprets the raw value.
		/// </summary>
		private int Process_Code93()
		{
			int lSequence = 0 ;
			int lSequence2 = 0 ;
			int lCode = 0 ;
			int lCount = 0 ;
			int lNarrowWidth = -1 ;
			string lBinary = "" ;
			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;
				RowStatisticBar lRS = null ;

				SG.BarList.Sort() ;

				for(int h = 0 ; h < SG.BarList.Count ; h++)
				{
					lRS = (RowStatisticBar) SG.BarList[h] ;

					// The two end items are removed before validation, so they are gone even from
					// rows that are then rejected.
					lRS.Items.RemoveAt(lRS.Items.Count-1) ;
					lRS.Items.RemoveAt(0) ;
					if(!IsValid_Code93(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Barcode is not Code93"  ;
						continue ;
					}

					lNarrowWidth = -1 ;
					// Six items per character and a running minimum width. The narrow width is
					// found over every item of the row before any character is translated.
					for(int i = 0 ; i < lRS.Items.Count ; i ++)
					{
						if(i % 6 == 0)
						{
							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lSequence2 = 0 ;
							lRS.Characters.Add(lCH) ;
						}
						lITM = (RowStatisticBar.Item) lRS.Items[i];
						lCI = new RowStatisticBar.CharacterItem();
						lCI.Sequence  = lSequence2++;
						lCI.Width     = lITM.Width;
						lCI.Black     = lITM.Black;
						lCH.CharacterItems.Add(lCI);
						if(lNarrowWidth < 0 || lNarrowWidth > lCI.Width)
						{
							lNarrowWidth = lCI.Width ;
						}
					}

					lBinary = "" ;
					lCount = lRS.Characters.Count ;
					for(int i = 0 ; i < lCount ; i ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
						lCH.BinaryValues = "" ;
						int lCharacterItemCount = lCH.CharacterItems.Count;
						for(int j = 0 ; j < lCharacterItemCount; j++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;
							lBinary = GetBinary(lNarrowWidth,lCI.Black,lCI.Width) ;
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lBinary.Trim();
						}
						lCode = GetCharacter_Code93(ref lCH) ;
					}
					lCode = CheckStartStop_Code93(lRS) ;
					lCode = CalculateCheckSum_Code93(lRS) ;
					lCode = GetBarcodeValue_Code93(lRS) ;
					// Code93 shares the Code39 extended-pair table. A '$', '%', '/' or '+' in the
					// raw value combines with the next character, so "+A" becomes 'a'.
					lRS.BarcodeValue = InterpretExtended_Code39(lRS.BarcodeRawValue);
				}
				if(mDebug)
				{
					PrintRS();
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
			return lCode ;
		}

		/// <summary>
		/// Characters are laid out as start, data, first check, second check, stop, so Count-3 and
		/// Count-2 are the check characters. They are retyped even when checksums are off, which
		/// keeps them out of the value. The first sum weights characters from Count-4 back to index
		/// 0 with 1, 2, ... 20, then restarts at 1, and reduces modulo 47. The second sum starts
		/// one position later, at the first check character, and cycles weights 1 to 15.
		/// </summary>
		private int CalculateCheckSum_Code93(RowStatisticBar pRS)
		{
			RowStatisticBar lRS         = pRS ;
			RowStatisticBar.Character lCH1 ;
			RowStatisticBar.Character lCH2 ;
			RowStatisticBar.Character lCH ;
			int lChecksum_Count = lRS.Characters.Count ;

			int iMultiplier = 1 ;

			lCH1 = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count - 3] ;
			lCH2 = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count - 2] ;
			lCH1.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
			lCH2.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
			if(mCheckSum == Barcode.CheckSums.No)
			{
				return (int) Barcode.StatusCodes.No_Error ;
			}
			// Worked example for start, A (10), B (11), then the checks and stop, Count = 6. From
			// the row's current CheckSum: B×1 + A×2 + start×3 = 11 + 20 + 0 = 31, and 31 mod 47 =
			// 31.
			for(int i = lChecksum_Count - 4 ; i >= 0 ; i--)
			{
				lCH         = (RowStatisticBar.Character) lRS.Characters[i] ;
				lRS.CheckSum  = lRS.CheckSum + (lCH.CheckSum * iMultiplier) ;
				iMultiplier++ ;
				if(iMultiplier > 20)
				{
					iMultiplier = 1 ;
				}
			}
			lRS.CheckSum = lRS.CheckSum % 47 ;

			iMultiplier = 1 ;
			// The second sum includes the first check value. Continuing the example: 31×1 + 11×2 +
			// 10×3 + 0 = 83, and 83 mod 47 = 36.
			for(int i = lChecksum_Count - 3 ; i >= 0 ; i--)
			{
				lCH         = (RowStatisticBar.Character) lRS.Characters[i] ;
				lRS.CheckSum2  = lRS.CheckSum2 + (lCH.CheckSum * iMultiplier) ;
				iMultiplier++ ;
				if(iMultiplier > 15)
				{
					iMultiplier = 1 ;
				}
			}
			lRS.CheckSum2 = lRS.CheckSum2 % 47 ;
			

			// A mismatch sets the row status and returns at once, so the second check is compared
			// only when the first one matches.
			if(lCH1.CheckSum != lRS.CheckSum)
			{
				lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_CheckSum_Value ;
				lRS.StatusMessage = "Invalid checksum value " + lCH1.CheckSum.ToString() + ". Expected " + lRS.CheckSum.ToString() ;
				return lRS.StatusCode ;
			}

			if(lCH2.CheckSum != lRS.CheckSum2)
			{
				lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_CheckSum_Value ;
				lRS.StatusMessage = "Invalid checksum value " + lCH2.CheckSum.ToString() + ". Expected " + lRS.CheckSum2.ToString() ;
				return lRS.StatusCode ;
			}

			return (int) Barcode.StatusCodes.No_Error ;
			

		}

		/// <summary>
		/// The first and last characters must both have decoded as '*'. They are then retyped as
		/// Start and Stop. A failure marks only that character, not the row, and returns, so the
		/// stop check is skipped when the start check fails.
		/// </summary>
		private int CheckStartStop_Code93(RowStatisticBar pRS)
		{
			RowStatisticBar lRS         = pRS ;
			RowStatisticBar.Character lC ;

			lC = (RowStatisticBar.Character) lRS.Characters[0] ;
			if(lC.CharacterType == (int) CharacterTypes.StartStopCharacter)
			{
				lC.CharacterType = (int) CharacterTypes.StartCharacter ;
			}
			else
			{
				lC.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
				lC.StatusMessage = "Invalid Start Character" ;
				return lC.StatusCode ;
			}

			lC = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count-1] ;
			if(lC.CharacterType == (int) CharacterTypes.StartStopCharacter)
			{
				lC.CharacterType = (int) CharacterTypes.StopCharacter ;
			}
			else
			{
				lC.StatusCode = (int) StatusCodes.Invalid_Stop_Character ;
				lC.StatusMessage = "Invalid Stop Character" ;
				return lC.StatusCode ;
			}
			return (int) StatusCodes.No_Error ;
			

		}
		/// <summary>
		/// A row of n characters with three bars each, plus one final bar, has 3n + 1 bars. So 16,
		/// 19 and 22 pass, while 17 and anything under 16 fail.
		/// </summary>
		private bool IsValid_Code93(RowStatisticBar pRS)
		{
			try
			{
				if(((pRS.BarCount - 1) % 3 == 0) &&(pRS.BarCount >= 16 ))
				{
					return true ;
				}
				return false ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}

		/// <summary>
		/// Only DataCharacter entries are used. Untranslated ones have their CharacterValue set to
		/// the error character but are not appended, so the value just omits them. BarcodeRawValue
		/// is a copy for the extended-pair step.
		/// </summary>
		private int GetBarcodeValue_Code93(RowStatisticBar pRS)
		{
			RowStatisticBar lRS         = pRS ;
			RowStatisticBar.Character lC ;
			int lCount                  = lRS.Characters.Count ;

			for (int i = 0 ; i < lCount ; i ++)
			{
				lC = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lC.CharacterType == (int) CharacterTypes.DataCharacter)
				{
					if(lC.StatusCode == (int) StatusCodes.Unable_To_Translate)
					{
						if(mErrorCharacter.ToString().Trim().Length > 0)
						{
							lC.CharacterValue  = mErrorCharacter.ToString().Trim() ;
						}
					}
					else
					{
						lC.CharacterValue  = lC.CharacterUnit.ToString() ;
						lRS.BarcodeValue = lRS.BarcodeValue + lC.CharacterUnit.ToString() ;
					}

				}
			}
			lRS.BarcodeRawValue = lRS.BarcodeValue ;
			return lRS.StatusCode ;
		}

		/// <summary>
		/// Every field is reset to defaults first, so a failed lookup leaves the error character,
		/// checksum 0 and DataCharacter. Each pattern yields the character and its checksum value,
		/// 0 to 46. Values 43 to 46 reuse the characters of 39 to 42, so InterpretExtended_Code39
		/// treats both groups as pair prefixes.
		/// </summary>
		private int GetCharacter_Code93(ref RowStatisticBar.Character pCH)
		{
			RowStatisticBar.Character lCH = pCH ;
			lCH.CharacterUnit        = mErrorCharacter ;
			lCH.CheckSum             = 0 ;
			lCH.CharacterType        = (int) CharacterTypes.DataCharacter ;
			lCH.StatusCode           = (int) StatusCodes.No_Error ;

			try
			{
				switch(lCH.BinaryValues)
				{
					case "100010100" :
						lCH.CharacterUnit = '0';
						lCH.CheckSum      = 0 ;
						break;
					case "101001000" :
						lCH.CharacterUnit ='1';
						lCH.CheckSum      = 1 ;
						break;
					case "101000100" :
						lCH.CharacterUnit ='2';
						lCH.CheckSum      = 2 ;
						break;
					case "101000010" :
						lCH.CharacterUnit ='3';
						lCH.CheckSum      = 3 ;
						break;
					case "100101000" :
						lCH.CharacterUnit ='4';
						lCH.CheckSum      = 4 ;
						break;
					case "100100100" :
						lCH.CharacterUnit ='5';
						lCH.CheckSum      = 5 ;
						break;
					case "100100010" :
						lCH.CharacterUnit ='6';
						lCH.CheckSum      = 6 ;
						break;
					case "101010000" :
						lCH.CharacterUnit ='7';
						lCH.CheckSum      = 7 ;
						break;
					case "100010010" :
						lCH.CharacterUnit ='8';
						lCH.CheckSum      = 8 ;
						break;
					case "100001010" :
						lCH.CharacterUnit ='9';
						lCH.CheckSum      = 9 ;
						break;
					case "110101000" :
						lCH.CharacterUnit ='A';
						lCH.CheckSum      = 10 ;
						break;
					case "110100100" :
						lCH.CharacterUnit ='B';
						lCH.CheckSum      = 11 ;
						break;
					case "110100010" :
						lCH.CharacterUnit ='C';
						lCH.CheckSum      = 12 ;
						break;
					case "110010100" :
						lCH.CharacterUnit ='D';
						lCH.CheckSum      = 13 ;
						break;
					case "110010010" :
						lCH.CharacterUnit ='E';
						lCH.CheckSum      = 14 ;
						break;
					case "110001010" :
						lCH.CharacterUnit = 'F';
						lCH.CheckSum      = 15 ;
						break;
					case "101101000" :
						lCH.CharacterUnit ='G';
						lCH.CheckSum      = 16 ;
						break;
					case "101100100" :
						lCH.CharacterUnit ='H';
						lCH.CheckSum      = 17 ;
						break;
					case "101100010" :
						lCH.CharacterUnit ='I';
						lCH.CheckSum      = 18 ;
						break;
					case "100110100" :
						lCH.CharacterUnit ='J';
						lCH.CheckSum      = 19 ;
						break;
					case "100011010" :
						lCH.CharacterUnit ='K';
						lCH.CheckSum      = 20 ;
						break;
					case "101011000" :
						lCH.CharacterUnit ='L';
						lCH.CheckSum      = 21 ;
						break;
					case "101001100" :
						lCH.CharacterUnit ='M';
						lCH.CheckSum      = 22 ;
						break;
					case "101000110" :
						lCH.CharacterUnit ='N';
						lCH.CheckSum      = 23 ;
						break;
					case "100101100" :
						lCH.CharacterUnit ='O';
						lCH.CheckSum      = 24 ;
						break;
					case "100010110" :
						lCH.CharacterUnit ='P';
						lCH.CheckSum      = 25 ;
						break;
					case "110110100" :
						lCH.CharacterUnit ='Q';
						lCH.CheckSum      = 26 ;
						break;
					case "110110010" :
						lCH.CharacterUnit ='R';
						lCH.CheckSum      = 27 ;
						break;
					case "110101100" :
						lCH.CharacterUnit ='S';
						lCH.CheckSum      = 28 ;
						break;
					case "110100110" :
						lCH.CharacterUnit ='T';
						lCH.CheckSum      = 29 ;
						break;
					case "110010110" :
						lCH.CharacterUnit ='U';
						lCH.CheckSum      = 30 ;
						break;
					case "110011010" :
						lCH.CharacterUnit ='V';
						lCH.CheckSum      = 31 ;
						break;
					case "101101100" :
						lCH.CharacterUnit ='W';
						lCH.CheckSum      = 32 ;
						break;
					case "101100110" :
						lCH.CharacterUnit ='X';
						lCH.CheckSum      = 33 ;
						break;
					case "100110110" :
						lCH.CharacterUnit ='Y';
						lCH.CheckSum      = 34 ;
						break;
					case "100111010" :
						lCH.CharacterUnit ='Z';
						lCH.CheckSum      = 35 ;
						break;
					case "100101110" :
						lCH.CharacterUnit ='-';
						lCH.CheckSum      = 36 ;
						break;
					case "111010100" :
						lCH.CharacterUnit ='.';
						lCH.CheckSum      = 37 ;
						break;
					case "111010010" :
						lCH.CharacterUnit =' ';
						lCH.CheckSum      = 38 ;
						break;
					case "111001010" :
						lCH.CharacterUnit ='$';
						lCH.CheckSum      = 39 ;
						break;
					case "101101110" :
						lCH.CharacterUnit ='/';
						lCH.CheckSum      = 40 ;
						break;
					case "101110110" :
						lCH.CharacterUnit ='+';
						lCH.CheckSum      = 41 ;
						break;
					case "110101110" :
						lCH.CharacterUnit ='%';
						lCH.CheckSum      = 42 ;
						break;
					case "100100110" :
						lCH.CharacterUnit ='$';
						lCH.CheckSum      = 43 ;
						break;
					case "111011010" :
						lCH.CharacterUnit ='%';
						lCH.CheckSum      = 44 ;
						break;
					case "111010110" :
						lCH.CharacterUnit ='/';
						lCH.CheckSum      = 45 ;
						break;
					case "100110010" :
						lCH.CharacterUnit ='+';
						lCH.CheckSum      = 46 ;
						break;
					// The start and stop pattern is typed StartStopCharacter with checksum 0.
					// CheckStartStop_Code93 later assigns the start and stop roles by position.
					case "101011110" :
						lCH.CharacterUnit ='*';
						lCH.CharacterType = (int) CharacterTypes.StartStopCharacter ;
						lCH.CheckSum      = 0 ;
						break;
					default:
						lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
						lCH.StatusMessage = "Invalid character string: " + lCH.BinaryValues ;
						break;
				}
				return lCH.StatusCode ;
			}
			catch(Exception e)
			{
				lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
				lCH.StatusMessage = "Unable to Translate Character: " + e.Message ;
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Decodes EAN-13 and UPC-A rows. After the first item is dropped, the 59 items of a 30-bar
		/// row are cut into fixed segments: a 3-item guard, six 4-item digits, a 5-item centre
		/// guard, then six 4-item digits followed by the 3-item end guard. That gives 15
		/// characters. GetBarcodeValue must run before CalculateCheckSum, because it sets the
		/// character roles and copies the check digit into lRS.CheckSum.
		/// </summary>
		private int Process_EAN13()
		{
			string lBinary = "" ;
			int lCode = 0 ;
			int lCount = 0 ;
			int lGuardItems = 3 ;
			int lCenterGuardItems = 5 ;
			int lDigitItems = 4 ;
			int lPosFrom = 0 ;
			int lPosTo = 0 ;


			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar lRS = null ;

				SG.BarList.Sort() ;

				for(int h = 0 ; h < SG.BarList.Count ; h++)
				{
					lRS = (RowStatisticBar) SG.BarList[h] ;

					// Only the first item is removed, unlike Code93 and Code128, which remove both
					// ends.
					if(lRS.Items.Count > 0 )
						lRS.Items.RemoveAt(0) ;
					if(!IsValid_EAN13(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Barcode is not EAN13"  ;
						continue ;
					}

					lPosFrom = 0 ;
					// Item ranges, inclusive: 0–2 start guard, 3–26 left digits, 27–31 centre
					// guard, 32–58 right digits and end guard.
					lPosTo = lGuardItems - 1 ;	//Must have a 3 character start code
					lCode = Parse_EAN13(lRS,lPosFrom,lPosTo,lGuardItems); 

					lPosFrom = lPosTo +1 ;
					lPosTo = lPosFrom +(6*lDigitItems) - 1 ;	//Half of data count
					lCode = Parse_EAN13(lRS,lPosFrom,lPosTo,lDigitItems); 

					lPosFrom = lPosTo + 1 ;
					lPosTo = lPosFrom + lCenterGuardItems - 1 ;	//Center guard
					lCode = Parse_EAN13(lRS,lPosFrom,lPosTo,lCenterGuardItems); 

					lPosFrom = lPosTo + 1 ;
					// The last segment is 27 items cut four at a time, so Parse_EAN13 makes six
					// 4-item digits and a final 3-item end guard.
					lPosTo = lPosFrom + (6*lDigitItems) +(lGuardItems) - 1 ;	//Half of data count and stop code
					lCode = Parse_EAN13(lRS,lPosFrom,lPosTo,lDigitItems); 

					//ReadBinaryValues
					lBinary = "" ;
					lCount = lRS.Characters.Count ;
					for(int i = 0 ; i < lCount ; i ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
						lCH.BinaryValues = "" ;
						int lCharacterItemCount = lCH.CharacterItems.Count;
						for(int j = 0 ; j < lCharacterItemCount; j++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;
							// Uses the narrow width Parse_EAN13 collected over all four segments,
							// so every character is measured against the same row-wide unit.
							lBinary = GetBinary(lRS.NarrowWidth,lCI.Black,lCI.Width) ;
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lBinary.Trim();
						}
						lCode = GetCharacter_EAN13(lCH) ;
					}

					lCode = GetBarcodeValue_EAN13(lRS) ;
					lCode = CalculateCheckSum_EAN13(lRS) ;
				}
				if(mDebug)
				{
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
			return lCode ;
		}

		/// <summary>
		/// Derives the leading digit from the parity of the left-hand digits. Each Data or Second
		/// character adds "1" for odd parity and "0" for even, and right-hand patterns, with
		/// AllCharacters parity, add nothing. For example parities odd, even, odd, odd, even, even
		/// give "101100", which maps to 4. A string not in the table returns -1.
		/// </summary>
		private int GetSystemDigit_EAN13(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;
			int lCount = lRS.Characters.Count ;
			string lParity = "" ;
			int lODD = (int) EncodingType_EAN13.OddParity ;
			int lEVEN = (int) EncodingType_EAN13.EvenParity ;
			// The last character, the end guard, is excluded. Guards and the sentinel carry no
			// parity of their own because their types are not Data or Second.
			for(int i = 0 ; i < lCount -1 ; i++)
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lCH.CharacterType == (int) CharacterTypes.DataCharacter || lCH.CharacterType == (int) CharacterTypes.SecondCharacter)
				{
					if(lCH.Parity == lEVEN) lParity = lParity + "0" ;
					if(lCH.Parity == lODD) lParity = lParity + "1" ;
				}
			}

			int lFirst = 0 ;
			switch (lParity)
			{
				case "111111" : lFirst = 0 ;
					break;
				case "110100" : lFirst = 1 ;
					break;
				case "110010" : lFirst = 2 ;
					break;
				case "110001" : lFirst = 3 ;
					break;
				case "101100" : lFirst = 4 ;
					break;
				case "100110" : lFirst = 5 ;
					break;
				case "100011" : lFirst = 6 ;
					break;
				case "101010" : lFirst = 7 ;
					break;
				case "101001" : lFirst = 8 ;
					break;
				case "100101" : lFirst = 9 ;
					break;
				default :
					lFirst = -1 ;
					break;
			}
			return lFirst ;
		}

		/// <summary>
		/// Checks the EAN-13 check digit. Walking back from the end, Data and Second characters
		/// alternate Even false, true, false, so the last data digit is weighted 3. The system
		/// digit is added with weight 1 and the result is (10 - sum mod 10) mod 10. Example: system
		/// digit 4, character 1 = 1, every other digit 0: odd sum 3, total 3 + 4 = 7, expected 3.
		/// </summary>
		private int CalculateCheckSum_EAN13(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;
			int lCount = lRS.Characters.Count ;
			bool lEvenOdd = false ;
			int lSum_Odd = 0 ;
			int lSum_Even = 0 ;

			//Start from stop character and assign odd/even indicator
			for(int i = lCount - 1 ; i >= 0  ; i--)
			{
				// The check character, already CheckSumCharacter here, and the guards are skipped,
				// so the alternation starts at the last data digit.
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lCH.CharacterType == (int) CharacterTypes.DataCharacter || lCH.CharacterType == (int) CharacterTypes.SecondCharacter)
				{
					lCH.Even = lEvenOdd ;
					lEvenOdd = !lEvenOdd ;
				}
			}

			//Start at beginning of characters to calculate byte value
			for(int i = 0 ; i < lCount - 1 ; i++)
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lCH.CharacterType == (int) CharacterTypes.DataCharacter || lCH.CharacterType == (int) CharacterTypes.SecondCharacter)
				{
					if(lCH.Even)
					{
						lSum_Even = lSum_Even + lCH.CheckSum  ;
					}
					else
					{
						lSum_Odd = lSum_Odd + (lCH.CheckSum * 3)  ;
					}
				}
			}
			int lSystemDigit = GetSystemDigit_EAN13(lRS) ;
			// The outer modulo turns a complement of 10 into 0. A total of 30 gives (10 - 0) mod
			// 10 = 0, not 10.
			int lCalc = (10 - ((lSum_Odd + lSum_Even + lSystemDigit) % 10)) % 10 ;
			if(lRS.CheckSum != lCalc)
			{
				lRS.StatusCode = (int) StatusCodes.Invalid_CheckSum_Value ;
				lRS.StatusMessage = "Invalid Checksum value " + lRS.CheckSum.ToString() + ". Expected " + lCalc.ToString() ;
			}
			return lRS.StatusCode ;
		}

		/// <summary>
		/// Requires exactly the 15 characters Process_EAN13 produces. Positions 0 and 14 must be
		/// the "101" guards, 1 to 6 the left digits, 7 the "01010" sentinel, 8 to 12 data, and 13
		/// the check digit. A bad data character sets the status and is skipped rather than
		/// stopping the method, so the value simply lacks that digit.
		/// </summary>
		private int GetBarcodeValue_EAN13(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;

			if(lRS.Characters.Count != 15)
			{
				lRS.StatusCode = (int) StatusCodes.Undefined_Barcode ;
				lRS.StatusMessage = "Undefined" ;
				return lRS.StatusCode ;
			}

			lCH = (RowStatisticBar.Character) lRS.Characters[0] ;
			if(lCH.CharacterType != (int) CharacterTypes.StartStopCharacter)
			{
				lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
				lRS.StatusMessage = "Invalid Start Character" ;
				return lRS.StatusCode ;
			}
			lCH.CharacterType = (int) CharacterTypes.StartCharacter ;

			lCH = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count-1] ;
			if(lCH.CharacterType != (int) CharacterTypes.StartStopCharacter)
			{
				lRS.StatusCode = (int) StatusCodes.Invalid_Stop_Character ;
				lRS.StatusMessage = "Invalid Stop Character" ;
				return lRS.StatusCode ;
			}
			lCH.CharacterType = (int) CharacterTypes.StopCharacter ;

			for(int i = 1 ; i <= 6 ; i ++)			//First 6 are data
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lCH.CharacterType != (int) CharacterTypes.DataCharacter)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Data_Character ;
					lRS.StatusMessage = "Invalid Data Character" ;
					continue ;
				}
				// Character 1 is retyped SecondCharacter before the system digit is computed.
				// GetSystemDigit_EAN13 counts both types, so its parity still contributes. EAN_13
				// places the derived digit first; UPC_A leaves it out.
				if(i == 1)
				{
					lCH.CharacterType = (int) CharacterTypes.SecondCharacter ;
					int lFirst = GetSystemDigit_EAN13(lRS)  ;
					if(lFirst >= 0)
					{
						if(mBarcodeType == Barcode.BarcodeTypes.EAN_13)
						{
							lRS.BarcodeValue = lRS.BarcodeValue + lFirst.ToString()  ;
						}
						lRS.BarcodeValue = lRS.BarcodeValue + lCH.NumberValue.ToString()  ;
					}
					else
					{
						// When parity gives no system digit, one error character takes the place
						// of both the system digit and character 1.
						lRS.BarcodeValue = lRS.BarcodeValue + mErrorCharacter ;
						lRS.StatusCode = (int) StatusCodes.Invalid_Data_Character ;
						lRS.StatusMessage = "Invalid System Digit" ;
					}
				}
				else
				{
					lRS.BarcodeValue = lRS.BarcodeValue + lCH.NumberValue.ToString() ;
				}
			}

				//Sentinel Value
				lCH = (RowStatisticBar.Character) lRS.Characters[7] ;
				if(lCH.CharacterType != (int) CharacterTypes.SentinalCharacter)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Data_Character ;
					lRS.StatusMessage = "Invalid Sentinal Value" ;
				}

			for(int i = 8 ; i <= 12 ; i ++)
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				if(lCH.CharacterType != (int) CharacterTypes.DataCharacter)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Data_Character ;
					lRS.StatusMessage = "Invalid Data Character" ;
					continue ;
				}
				lRS.BarcodeValue = lRS.BarcodeValue + lCH.NumberValue.ToString() ;
			}

			//CheckSum
			lCH = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count-2] ;
			// The check digit is stored on the row for CalculateCheckSum_EAN13 and is not part of
			// BarcodeValue.
			lCH.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
			lRS.CheckSum = lCH.NumberValue  ;

			return lRS.StatusCode ;
		}
		/// <summary>
		/// Splits Items[pFrom..pUntil], both ends included, into characters of pModulo items each,
		/// with a shorter last group when the range does not divide evenly: 27 items with modulo 4
		/// give six groups of 4 and one of 3. Character Sequence restarts at 0 on each call. The
		/// row's NarrowWidth keeps the smallest width seen across calls, and a negative value
		/// counts as unset.
		/// </summary>
		private int Parse_EAN13(RowStatisticBar pRS,int pFrom,int pUntil,int pModulo)
		{
			int lSequence = 0 ;
			int lSequence2 = 0 ;
			RowStatisticBar lRS         = pRS ;
			RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
			RowStatisticBar.CharacterItem lCI ;
			RowStatisticBar.Item lITM ;

			int lCount = 0 ;

			for(int i = pFrom ; i <= pUntil ; i ++)
			{
				if(lCount % pModulo == 0)
				{
					lCount = 0 ;
					lCH = new RowStatisticBar.Character() ;
					lCH.Sequence = lSequence++ ;
					lSequence2 = 0 ;
					lRS.Characters.Add(lCH) ;
				}
				lITM = (RowStatisticBar.Item) lRS.Items[i];
				lCI = new RowStatisticBar.CharacterItem();
				lCI.Sequence = lSequence2++;
				lCI.Width = lITM.Width;
				lCI.Black = lITM.Black;
				lCH.CharacterItems.Add(lCI);
				if(lRS.NarrowWidth < 0 || lRS.NarrowWidth > lCI.Width)
				{
					lRS.NarrowWidth = lCI.Width ;
				}
				lCount ++;
			}
			return lRS.StatusCode;
		}


		/// <summary>
		/// Maps a module string to a digit and its parity. Three-module "101" is a guard and
		/// five-module "01010" is the centre sentinel, both with no digit. Seven-module strings
		/// come from three tables: odd and even for the left half, AllCharacters for the right.
		/// CharacterValue and CheckSum are both taken from NumberValue, which an unmatched string
		/// leaves as it was before.
		/// </summary>
		private int GetCharacter_EAN13(RowStatisticBar.Character pCH)
		{
			RowStatisticBar.Character lCH = pCH ;
			int lOdd = (int) EncodingType_EAN13.OddParity ;
			int lEven = (int) EncodingType_EAN13.EvenParity ;
			int lAll = (int) EncodingType_EAN13.AllCharacters ;

			lCH.CharacterType        = (int) CharacterTypes.DataCharacter ;

			switch (lCH.BinaryValues)
			{
				case "101" : lCH.CharacterType = (int) CharacterTypes.StartStopCharacter ;
					break;
				case "01010" : lCH.CharacterType = (int) CharacterTypes.SentinalCharacter ;
					break;
				case "0001101" : lCH.NumberValue = 0 ;
					lCH.Parity = lOdd ;
					break;
				case "0011001" : lCH.NumberValue = 1 ;
					lCH.Parity = lOdd ;
					break;
				case "0010011" : lCH.NumberValue = 2 ;
					lCH.Parity = lOdd ;
					break;
				case "0111101" : lCH.NumberValue = 3 ;
					lCH.Parity = lOdd ;
					break;
				case "0100011" : lCH.NumberValue = 4 ;
					lCH.Parity = lOdd ;
					break;
				case "0110001" : lCH.NumberValue = 5 ;
					lCH.Parity = lOdd ;
					break;
				case "0101111" : lCH.NumberValue = 6 ;
					lCH.Parity = lOdd ;
					break;
				case "0111011" : lCH.NumberValue = 7 ;
					lCH.Parity = lOdd ;
					break;
				case "0110111" : lCH.NumberValue = 8 ;
					lCH.Parity = lOdd ;
					break;
				case "0001011" : lCH.NumberValue = 9 ;
					lCH.Parity = lOdd ;
					break;
				case "0100111" : lCH.NumberValue = 0 ;
					lCH.Parity = lEven ;
					break;
				case "0110011" : lCH.NumberValue = 1 ;
					lCH.Parity = lEven ;
					break;
				case "0011011" : lCH.NumberValue = 2 ;
					lCH.Parity = lEven ;
					break;
				case "0100001" : lCH.NumberValue = 3 ;
					lCH.Parity = lEven ;
					break;
				case "0011101" : lCH.NumberValue = 4 ;
					lCH.Parity = lEven ;
					break;
				case "0111001" : lCH.NumberValue = 5 ;
					lCH.Parity = lEven ;
					break;
				case "0000101" : lCH.NumberValue = 6 ;
					lCH.Parity = lEven ;
					break;
				case "0010001" : lCH.NumberValue = 7 ;
					lCH.Parity = lEven ;
					break;
				case "0001001" : lCH.NumberValue = 8 ;
					lCH.Parity = lEven ;
					break;
				case "0010111" : lCH.NumberValue = 9 ;
					lCH.Parity = lEven ;
					break;
				case "1110010" : lCH.NumberValue = 0 ;
					lCH.Parity = lAll ;
					break;
				case "1100110" : lCH.NumberValue = 1 ;
					lCH.Parity = lAll ;
					break;
				case "1101100" : lCH.NumberValue = 2 ;
					lCH.Parity = lAll ;
					break;
				case "1000010" : lCH.NumberValue = 3 ;
					lCH.Parity = lAll ;
					break;
				case "1011100" : lCH.NumberValue = 4 ;
					lCH.Parity = lAll ;
					break;
				case "1001110" : lCH.NumberValue = 5 ;
					lCH.Parity = lAll ;
					break;
				case "1010000" : lCH.NumberValue = 6 ;
					lCH.Parity = lAll ;
					break;
				case "1000100" : lCH.NumberValue = 7 ;
					lCH.Parity = lAll ;
					break;
				case "1001000" : lCH.NumberValue = 8 ;
					lCH.Parity = lAll ;
					break;
				case "1110100" : lCH.NumberValue = 9 ;
					lCH.Parity = lAll ;
					break;
				default :
					lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
					lCH.StatusMessage = "Unable to Translate Character" ;
					break;
			}
			lCH.CharacterValue = lCH.NumberValue.ToString() ;
			lCH.CheckSum       = lCH.NumberValue ;
			return lCH.StatusCode;
		}

		/// <summary>
		/// Maps a leading digit to the six-letter parity string that GetSystemDigit_EAN13 maps
		/// back. Values outside 0 to 9 give "".
		/// </summary>
		private string GetParity_EAN13(int pFirstNumber)
		{
			string lReturn = "" ;
			switch(pFirstNumber)
			{
				case 0 : lReturn = "111111" ;
					break;
				case 1 : lReturn = "110100" ;
					break;
				case 2 : lReturn = "110010" ;
					break;
				case 3 : lReturn = "110001" ;
					break;
				case 4 : lReturn = "101100" ;
					break;
				case 5 : lReturn = "100110" ;
					break;
				case 6 : lReturn = "100011" ;
					break;
				case 7 : lReturn = "101010" ;
					break;
				case 8 : lReturn = "101001" ;
					break;
				case 9 : lReturn = "100101" ;
					break;
			}
			return lReturn ;
		}

		/// <summary>
		/// An EAN-13 or UPC-A symbol has 2 bars in each end guard, 2 in the centre guard and 2 per
		/// digit for 12 digits, 30 in all, so only that exact count passes.
		/// </summary>
		private bool IsValid_EAN13(RowStatisticBar pRS)
		{
			try
			{
				if(pRS.BarCount == 30)
				{
					return true ;

				}
				return false ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}

		/// <summary>
		/// Mixes two- and three-digit prefixes, so the caller must pass the right length: 45 gives
		/// a result while 451 gives "". Any unmatched code also returns "".
		/// </summary>
		private string GetCountry_EAN13(int pCode)
		{
			string lReturn = "" ;
			try
			{
				switch(pCode)
				{
					case 0: case 1: case 2:	case 3:	case 4: case 5: case 6: case 7:	case 8: case 9:	case 10: case 11: case 12: case 13:
						lReturn = "USA & Canada" ;
						break ;
					case 20: case 21: case 22: case 23: case 24: case 25: case 26:case 27: case 28:case 29:
						lReturn = "In-Store Functions" ;
						break ;

					case 30: case 31:case 32: case 33: case 34:case 35: case 36: case 37:
						lReturn = "France" ;
						break ;
					case 40: case 41:case 42:case 43: case 44:
						lReturn = "Germany" ;
						break ;
					case 45:
						lReturn = "Japan" ;
						break ;
					case 46:
						lReturn = "Russian Federation" ;
						break ;
					case 471:
						lReturn = "Taiwan" ;
						break ;
					case 474:
						lReturn = "Estonia" ;
						break ;
					case 475:
						lReturn = "Latvia" ;
						break ;
					case 477:
						lReturn = "Lithuania" ;
						break ;
					case 479:
						lReturn = "Sri Lanka" ;
						break ;
					case 480:
						lReturn = "Philippines" ;
						break ;
					case 482:
						lReturn = "Ukraine" ;
						break ;
					case 484:
						lReturn = "Moldova" ;
						break ;
					case 485:
						lReturn = "Armenia" ;
						break ;
					case 486:
						lReturn = "Georgia" ;
						break ;
					case 487:
						lReturn = "Kazakhstan" ;
						break ;
					case 489:
						lReturn = "Hong Kong" ;
						break ;
					case 49:
						lReturn = "Japan" ;
						break ;
					case 50:
						lReturn = "United Kingdom" ;
						break ;
					case 520:
						lReturn = "Greece" ;
						break ;
					case 528:
						lReturn = "Lebanon" ;
						break ;
					case 529:
						lReturn = "Cyprus" ;
						break ;
					case 531:
						lReturn = "Macedonia" ;
						break ;
					case 535:
						lReturn = "Malta" ;
						break ;
					case 539:
						lReturn = "Ireland" ;
						break ;
					case 54:
						lReturn = "Belgium & Luxembourg" ;
						break ;
					case 560:
						lReturn = "Portugal" ;
						break ;
					case 569:
						lReturn = "Iceland" ;
						break ;
					case 57:
						lReturn = "Denmark" ;
						break ;
					case 590:
						lReturn = "Poland" ;
						break ;
					case 594:
						lReturn = "Romania" ;
						break ;
					case 599:
						lReturn = "Hungary" ;
						break ;
					case 600: case 601:
						lReturn = "South Africa" ;
						break ;
					case 609:
						lReturn = "Mauritius" ;
						break ;
					case 611:
						lReturn = "Morocco" ;
						break ;
					case 613:
						lReturn = "Algeria" ;
						break ;
					case 619:
						lReturn = "Tunisia" ;
						break ;
					case 622:
						lReturn = "Egypt" ;
						break ;
					case 625:
						lReturn = "Jordan" ;
						break ;
					case 626:
						lReturn = "Iran" ;
						break ;
					case 64:
						lReturn = "Finland" ;
						break ;
					case 690: case 691: case 692:
						lReturn = "China" ;
						break ;
					case 70:
						lReturn = "Norway" ;
						break ;
					case 729:
						lReturn = "Israel" ;
						break ;
					case 73:
						lReturn = "Sweden" ;
						break ;
					case 740:
						lReturn = "Guatemala" ;
						break ;
					case 741:
						lReturn = "El Salvador" ;
						break ;
					case 742:
						lReturn = "Honduras" ;
						break ;
					case 743:
						lReturn = "Nicaragua" ;
						break ;
					case 744:
						lReturn = "Costa Rica" ;
						break ;
					case 746:
						lReturn = "Dominican Republic" ;
						break ;
					case 76:
						lReturn = "Switzerland" ;
						break ;
					case 750:
						lReturn = "Mexico" ;
						break ;
					case 759:
						lReturn = "Venezuela" ;
						break ;
					case 770:
						lReturn = "Colombia" ;
						break ;
					case 773:
						lReturn = "Uruguay" ;
						break ;
					case 775:
						lReturn = "Peru" ;
						break ;
					case 777:
						lReturn = "Bolivia" ;
						break ;
					case 779:
						lReturn = "Argentina" ;
						break ;
					case 780:
						lReturn = "Chile" ;
						break ;
					case 784:
						lReturn = "Paraguay" ;
						break ;
					case 785:
						lReturn = "Peru" ;
						break ;
					case 786:
						lReturn = "Ecuador" ;
						break ;
					case 789:
						lReturn = "Brazil" ;
						break ;
					case 80: case 81: case 82: case 83:
						lReturn = "Italy" ;
						break ;
					case 84:
						lReturn = "Spain" ;
						break ;
					case 850:
						lReturn = "Cuba" ;
						break ;
					case 858:
						lReturn = "Slovenia" ;
						break ;
					case 859:
						lReturn = "Czech Republic" ;
						break ;
					case 860:
						lReturn = "Yugoslavia" ;
						break ;
					case 869:
						lReturn = "Turkey" ;
						break ;
					case 87:
						lReturn = "Netherlands" ;
						break ;
					case 880:
						lReturn = "South Korea" ;
						break ;
					case 885:
						lReturn = "Thailand" ;
						break ;
					case 888:
						lReturn = "Singapore" ;
						break ;
					case 890:
						lReturn = "India" ;
						break ;
					case 893:
						lReturn = "Vietnam" ;
						break ;
					case 899:
						lReturn = "Indonesia" ;
						break ;
					case 93:
						lReturn = "Australia" ;
						break ;
					case 94:
						lReturn = "New Zealand" ;
						break ;
					case 90: case 91:
						lReturn = "Austria" ;
						break ;
					case 955:
						lReturn = "Malaysia" ;
						break ;
					case 977:
						lReturn = "International Standard Serial Number for Periodicals (ISSN)" ;
						break ;
					case 978:
						lReturn = "International Standard Book Numbering (ISBN)" ;
						break ;
					case 979:
						lReturn = "International Standard Music Number (ISMN)" ;
						break ;
					case 980:
						lReturn = "Refund receipts" ;
						break ;
					case 981: case 982:
						lReturn = "Common Currency Coupons" ;
						break ;
					case 99:
						lReturn = "Coupons" ;
						break ;
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
			return lReturn ;
		}
		private int Process_UPCA()
		{
			return 0 ;
		}

		/// <summary>
		/// Same bar-count rule as IsValid_Code93: 3n + 1 bars, at least 16.
		/// </summary>
		private bool IsValid_UPCA(RowStatisticBar pRS)
		{
			try
			{
				if(((pRS.BarCount - 1) % 3 == 0) &&(pRS.BarCount >= 16 ))
				{
					return true ;
				}
				return false ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}
		/// <summary>
		/// Joins rows that belong to one barcode but were scanned as separate pieces, first for
		/// horizontal rows (Orientation 0) and then for vertical rows (Orientation 1). Every row
		/// must have at least two items, because Items[0] and Items[1] are read without a check.
		/// Merged-away and rejected rows are then removed from BarList, so the decoders see only
		/// survivors.
		/// </summary>
		private void MergeBarcodes()
		{
			SG.BarList.Sort() ;

			RowStatisticBar lRS_Main ;
			RowStatisticBar lRS_Compare ;
			RowStatisticBar.Item lItem0 ;
			RowStatisticBar.Item lItem1 ;
			RowStatisticBar.Item lItem2 ;
			RowStatisticBar.Item lItemTemp ;
			int lRS_Narrow_Main = 0 ;
			int lRS_Narrow_Compare = 0 ;
			int lRS_Narrow = 0 ;
			int lDistance ;

			// Horizontal bars
			for(int mm = 0 ; mm < SG.BarList.Count ; mm++)
			{
				lRS_Main = (RowStatisticBar) SG.BarList[mm] ;
				// The main row's last item is captured once, before the inner loop. Items appended
				// during this pass do not change which item is treated as the end of the main row.
				lItem0 = (RowStatisticBar.Item) lRS_Main.Items[lRS_Main.Items.Count-1] ;
				lRS_Narrow_Main = FindNarrow(lRS_Main) ;
				if(lRS_Main.Orientation != 0 || lRS_Main.Deleted == true)
				{
					continue;
				}
				for(int k = 0 ; k < SG.BarList.Count ; k++)
				{
					lRS_Compare = (RowStatisticBar) SG.BarList[k] ;
					lItem1 = (RowStatisticBar.Item) lRS_Compare.Items[0] ;
					lItem2 = (RowStatisticBar.Item) lRS_Compare.Items[1] ;
					// A same-orientation row that does not begin with a white item followed by a
					// black one is discarded outright, including the main row itself when k
					// reaches it.
					if(lItem1.Black || !lItem2.Black )
					{
						if(lRS_Compare.Orientation == 0)
						{
							lRS_Compare.Count = 0 ;
							lRS_Compare.BarCount = 0 ;
							lRS_Compare.Deleted = true ;
							continue ;
						}
					}

					if(lItem0.Black && (lRS_Compare.Orientation == 0) && !lRS_Compare.Deleted)
					{
						lRS_Narrow_Compare = FindNarrow(lRS_Compare) ;
						if(lRS_Narrow_Main < lRS_Narrow_Compare)
						{
							lRS_Narrow = lRS_Narrow_Main ;
						}
						else
						{
							lRS_Narrow = lRS_Narrow_Compare ;
						}
						// Example: main X2 = 100, compare X1 = 108, narrow widths 3 and 2. The gap
						// is 108 - 100 + 1 = 9, which is below 2 × 5 = 10, so the rows are joined
						// if their Y ranges overlap.
						if(lRS_Compare.X1 > lRS_Main.X2)
						{
							lDistance = lRS_Compare.X1 - lRS_Main.X2 + 1 ;
						}
						else
						{
							lDistance = lRS_Main.X2 - lRS_Compare.X1 + 1 ;
						}
						// Both rows must differ, overlap strictly in Y, and lie within five narrow
						// widths of each other. The bounding box then grows to cover both.
						if(lRS_Main.Sequence != lRS_Compare.Sequence && lRS_Compare.Deleted != true && lRS_Main.Y2 > lRS_Compare.Y1 && lRS_Main.Y1 < lRS_Compare.Y2 && lDistance < lRS_Narrow * 5 )
						{
							if(lRS_Compare.X1 < lRS_Main.X1)
							{
								lRS_Main.X1 = lRS_Compare.X1 ;
							}
							if(lRS_Compare.X2 > lRS_Main.X2)
							{
								lRS_Main.X2 = lRS_Compare.X2 ;
							}
							if(lRS_Compare.Y1 < lRS_Main.Y1)
							{
								lRS_Main.Y1 = lRS_Compare.Y1 ;
							}
							if(lRS_Compare.Y2 > lRS_Main.Y2)
							{
								lRS_Main.Y2 = lRS_Compare.Y2 ;
							}
							int lItemCount = lRS_Compare.Items.Count ;
							// Moved items are renumbered from the main row's item count plus
							// 100000, so their Sequence values sort after the main row's own
							// items.
							int lSequenceCompare = lRS_Main.Items.Count +(100 * 1000);
							lItem1.Sequence = lSequenceCompare++ ;
							// The compare row's leading white item is reused as the space across
							// the gap, its width measured from the main row's last bar to the
							// compare row's first bar.
							lItem1.Width = (lItem2.TrueLeft	- lItem0.TrueRight) + 1 ;
							lRS_Main.Items.Add(lItem1) ;
							lRS_Main.Count ++ ;
							for(int j = 1 ; j < lItemCount ; j ++)
							{
								lItemTemp = (RowStatisticBar.Item) lRS_Compare.Items[j] ;
								lItemTemp.Sequence = lSequenceCompare++ ;
								lRS_Main.Items.Add(lItemTemp) ;
								if(lItemTemp.Black)
								{
									lRS_Main.BarCount++ ;
								}
								lRS_Main.Count ++ ;
							}
							// Zeroing the counts and flagging Deleted stops a merged-away row from
							// being joined again or decoded.
							lRS_Compare.BarCount = 0 ;
							lRS_Compare.Count = 0 ;
							lRS_Compare.Deleted = true ;
						}
					}
				}
			}
			SG.BarList.Sort() ;
			RowStatisticBar lRS1 ;
			RowStatisticBar lRS2 ;
			// Vertical bars
			for(int mm = 0 ; mm < SG.BarList.Count ; mm++)
			{
				lRS1 = (RowStatisticBar) SG.BarList[mm] ;
				lItem0 = (RowStatisticBar.Item) lRS1.Items[lRS1.Items.Count-1] ;
				lRS_Narrow_Main = FindNarrow(lRS1) ;
				if(lRS1.Orientation != 1 || lRS1.Deleted == true)
				{
					continue;
				}
				for(int k = 0 ; k < SG.BarList.Count ; k++)
				{
					lRS2 = (RowStatisticBar) SG.BarList[k] ;
					lItem1 = (RowStatisticBar.Item) lRS2.Items[0] ;
					lItem2 = (RowStatisticBar.Item) lRS2.Items[1] ;
					if(lItem1.Black || !lItem2.Black )
					{
						if(lRS2.Orientation == 1)
						{
							lRS2.Count = 0 ;
							lRS2.BarCount = 0 ;
							lRS2.Deleted = true ;
							continue ;
						}
					}

					if(lItem0.Black && (lRS2.Orientation == 1) && !lRS2.Deleted)
					{
						lRS_Narrow_Compare = FindNarrow(lRS2) ;
						if(lRS_Narrow_Main < lRS_Narrow_Compare)
						{
							lRS_Narrow = lRS_Narrow_Main ;
						}
						else
						{
							lRS_Narrow = lRS_Narrow_Compare ;
						}
						// Vertical pass: the same rules as above with X and Y swapped, and moved
						// items renumbered from 10000 plus the item count.
						if(lRS2.Y1 > lRS1.Y2)
						{
							lDistance = lRS2.Y1 - lRS1.Y2 + 1 ;
						}
						else
						{
							lDistance = lRS1.Y2 - lRS2.Y1 + 1 ;
						}
						if(lRS1.Sequence != lRS2.Sequence && lRS2.Deleted != true && lRS1.X2 > lRS2.X1 && lRS1.X1 < lRS2.X2 && lDistance < lRS_Narrow * 5 )
						{
							if(lRS2.Y1 < lRS1.Y1)
							{
								lRS1.Y1 = lRS2.Y1 ;
							}
							if(lRS2.Y2 > lRS1.Y2)
							{
								lRS1.Y2 = lRS2.Y2 ;
							}
							if(lRS2.X1 < lRS1.X1)
							{
								lRS1.X1 = lRS2.X1 ;
							}
							if(lRS2.X2 > lRS1.X2)
							{
								lRS1.X2 = lRS2.X2 ;
							}
							int lItemCount = lRS2.Items.Count ;
							int lSequenceCompare = 10000 + lRS1.Items.Count;
							lItem1.Sequence = lSequenceCompare++ ;
							lItem1.Width = lItem2.TrueLeft	- lItem0.TrueRight + 1 ;
							lRS1.Items.Add(lItem1) ;
							lRS1.Count ++ ;
							for(int j = 1 ; j < lItemCount ; j ++)
							{
								lItemTemp = (RowStatisticBar.Item) lRS2.Items[j] ;
								lItemTemp.Sequence = lSequenceCompare++ ;
								lRS1.Items.Add(lItemTemp) ;
								if(lItemTemp.Black)
								{
									lRS1.BarCount ++ ;
								}
								lRS1.Count ++ ;
							}
							lRS2.BarCount = 0 ;
							lRS2.Count = 0 ;
							lRS2.Deleted = true ;
						}
					}
				}
			}
			// Deleted rows are removed one at a time. The scan restarts after each removal so that
			// indexes stay valid, and it ends when a full pass removes nothing.
			bool lDeleted = true ;
			while(lDeleted == true)
			{
				lDeleted = false ;
				for(int h = 0 ; h < SG.BarList.Count ; h++)
				{
					if(h < SG.BarList.Count)
					{
						lRS1 = (RowStatisticBar) SG.BarList[h] ;
						if(lRS1.Deleted == true)
						{
							SG.BarList.RemoveAt(h);
							lDeleted = true ;
							break ;
						}
					}
				}
			}
		}
		/// <summary>
		/// Returns the smallest item width of the row, or -1 when the row has no items. Decoders
		/// use it as the width of one narrow module.
		/// </summary>
		private int FindNarrow(RowStatisticBar pRS)
		{
			int lNarrow = -1 ;
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Item lItem ;
			for(int i = 0 ; i < lRS.Items.Count ; i ++)
			{
				lItem = (RowStatisticBar.Item) lRS.Items[i];
				if(lNarrow < 0 || lNarrow > lItem.Width)
				{
					lNarrow = lItem.Width ;
				}
			}
			return lNarrow ;
		}
		/// <summary>
		/// Decodes Standard 2 of 5 rows. New characters start at item 0, at item 7, at items 16,
		/// 26, 36 and so on while below Count-6, and at Count-6. For Count = 41 that gives
		/// characters from items 0–6, 7–15, 16–25, 26–34 and 35–40. Only the black items of each
		/// character are then read, as W or N, to name the character.
		/// </summary>
		private void Process_2of5()
		{
			int lSequence = 0 ;
			int lSequenceCharacterItem = 0 ;
			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;

				SG.BarList.Sort() ;

				for(int i = 0 ; i < SG.BarList.Count ; i++)
				{
					RowStatisticBar lRS = (RowStatisticBar) SG.BarList[i] ;
					if(!IsValid_2of5(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						continue;
					}
					for(int j = 0 ; j < lRS.Count ; j ++)
					{
						// break on start/stop*
						bool lNewCharacter = true ;
						switch (j)
						{
							case 0 : //start
								break;
							case 7 :
								break;
							default :
								// An index starts a character only if it is Count-6 or one of 16,
								// 26, ... below Count-6. Every other index, apart from 0 and 7,
								// continues the current character.
								if(!(j == lRS.Count - 6))
								{
									if(!((j - 6) % 10 == 0 && j > 6 && j < lRS.Count - 6))
									{
										lNewCharacter = false ;
									}
								}
								break;
						}

						if(lNewCharacter)
						{
							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lSequenceCharacterItem = 0 ;
							lRS.Characters.Add(lCH) ;
						}
						lITM = (RowStatisticBar.Item) lRS.Items[j];
						lCI = new RowStatisticBar.CharacterItem();
						lCI.Sequence  = lSequenceCharacterItem++;
						lCI.Width = lITM.Width;
						lCI.Black      = lITM.Black;
						lCH.CharacterItems.Add(lCI);
					}
					AssignBarWidth_2of5(lRS,true);
					AssignCharacter_2of5(lRS,true);
					AssignBarcodeValue_2of5(lRS) ;
					// The checksum step runs last because it rebuilds BarcodeValue after retyping
					// the check digit.
					CalculateCheckSum_2of5(lRS);
				}
				if(mDebug)
				{
					PrintRS();
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Marks as Wide the first two items of the requested colour in CharacterItemSort(1) order,
		/// then puts the items back in Sequence order. At most two items per character are marked,
		/// which fits the tables, where every pattern has exactly two W letters.
		/// </summary>
		private void AssignBarWidth_2of5(RowStatisticBar pRS,bool pBlack)
		{
			try
			{
				RowStatisticBar lRS = pRS ;
				RowStatisticBar.Character lCH ;
				RowStatisticBar.CharacterItem lCI  ;
				bool lBlack = pBlack ;
				int lCount = 0 ;

				lCount = lRS.Characters.Count ;
				int lWideCount = 0;
				for(int i = 0 ; i < lCount ; i ++)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;

					// sort by width
					lCH.CharacterItems.Sort(new FISEG.CharacterItemSort(1));
					// The counter is per character, so each character gets its own two wide items.
					lWideCount = 0 ;
					for(int j = 0 ; j < lCH.CharacterItems.Count ; j ++)
					{
						lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;

						if(lCI.Black == lBlack && lWideCount < 2)
						{
							lCI.Wide  = true ;
							lWideCount ++ ;
						}
					}
					// sort back by sequence
					lCH.CharacterItems.Sort(new FISEG.CharacterItemSort(0));
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Builds a W/N string from the items of one colour, in Sequence order, and looks it up.
		/// For Interleaved2of5 only DataCharacter entries are translated, so the start and stop
		/// characters typed by Process_2of5Int keep their types. Standard 2 of 5 translates every
		/// character and takes start and stop from the patterns.
		/// </summary>
		private void AssignCharacter_2of5(RowStatisticBar pRS,bool pBlack)
		{
			try
			{
				RowStatisticBar lRS = pRS ;
				RowStatisticBar.Character lCH ;
				RowStatisticBar.CharacterItem lCI ;
				bool lBlack = pBlack ;
				int lCount = 0 ;
				string lCharacter = "" ;
				bool lAssignedItems = false ;

				lCount = lRS.Characters.Count ;
				for(int i = 0 ; i < lCount ; i ++)
				{
					lAssignedItems = false ;
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
					lCH.BinaryValues = "" ;
					int lCharacterItemCount = lCH.CharacterItems.Count;
					lCharacter = "" ;
					for(int j = 0 ; j < lCharacterItemCount; j++)
					{
						lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;
						if(lCI.Black == lBlack)
						{
							lAssignedItems = true ;
							if(lCI.Wide == true)
							{
								lCharacter = "W" ; // Wide
							}
							else
							{
								lCharacter = "N" ; // Narrow
							}
							// Example: black items marked N, N, W, W, N give "NNWWN", which
							// translates to '0'.
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lCharacter.Trim();							
						}
					}
					if(lAssignedItems)
					{
						if(this.BarcodeType != BarcodeTypes.Interleaved2of5 || lCH.CharacterType == (int) CharacterTypes.DataCharacter)
						{
							string  lCharacterValue = "" ;
							int     lCharacterType = 0 ;
							string  lStatusMessage = "" ;
							int lReturnCode = GetCharacter_2of5(lCH.BinaryValues,ref lCharacterValue,ref lCharacterType,ref lStatusMessage) ;
							lCH.CharacterValue = lCharacterValue ;
							lCH.CharacterType = lCharacterType ;
							lCH.StatusCode = lReturnCode ;
							lCH.StatusMessage = lStatusMessage ;
						}
					}
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		private void AssignBarcodeValue_2of5(RowStatisticBar pRS)
		{
			try
			{
				RowStatisticBar lRS = pRS ;
				lRS.BarcodeValue = "" ;
				RowStatisticBar.Character lCH ;
				int lCount = 0 ;

				lCount = lRS.Characters.Count ;
				for(int i = 0 ; i < lCount ; i ++)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
					// Only data characters make up the value
					if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
					{
						// Start and stop translate to a space but are typed Start and Stop, so
						// they are left out here.
						lRS.BarcodeValue = lRS.BarcodeValue + lCH.CharacterValue ;
					}
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Start and stop return a space with their own types. Any unmatched string returns the
		/// error character and Unable_To_Translate. pReturnMessage is written only on failure.
		/// </summary>
		private int GetCharacter_2of5(string pBits,ref string pCharacter,ref int pCharacterType,ref string pReturnMessage)
		{
			char lChr = mErrorCharacter ;
			pCharacterType = (int) CharacterTypes.DataCharacter ;
			int lReturnCode = (int) StatusCodes.No_Error ;
			try
			{
				switch(pBits)
				{
					case "WWN" :
						lChr = ' '  ;
						pCharacterType = (int) CharacterTypes.StartCharacter ;
						break;
					case "WNW" :
						lChr = ' ' ;
						pCharacterType = (int) CharacterTypes.StopCharacter ;
						break;
					case "NNWWN" :
						lChr = '0'  ;
						break;
					case "WNNNW" :
						lChr = '1' ;
						break;
					case "NWNNW" :
						lChr = '2' ;
						break;
					case "WWNNN" :
						lChr = '3' ;
						break;
					case "NNWNW" :
						lChr = '4' ;
						break;
					case "WNWNN" :
						lChr = '5' ;
						break;
					case "NWWNN" :
						lChr = '6' ;
						break;
					case "NNNWW" :
						lChr = '7' ;
						break;
					case "WNNWN" :
						lChr = '8' ;
						break;
					case "NWNWN" :
						lChr = '9' ;
						break;
					default :
						lReturnCode = (int) StatusCodes.Unable_To_Translate ;
						pReturnMessage = "Invalid character string: " + pBits ;
						break;
				}
				pCharacter = lChr.ToString()  ;
				return lReturnCode ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Rejects a row only when its bar count is both not a multiple of 6 and below 11. So 9
		/// fails, while 12, 13 and 40 all pass.
		/// </summary>
		private bool IsValid_2of5(RowStatisticBar pRS)
		{
			try
			{
				if(pRS.BarCount % 6 > 0 && pRS.BarCount < 11)
				{
					return false ;
				}
				return true ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}

		/// <summary>
		/// Computes the 2 of 5 check digit. The character at Count-2 is retyped as the check digit,
		/// so the start and stop offsets are skipped. Data digits are weighted 3, 1, 3, ... from
		/// the right, the sum is reduced modulo 10 and complemented. Example for "123": 3×3 + 2×1 +
		/// 1×3 = 14, 14 mod 10 = 4, expected 6.
		/// </summary>
		private void CalculateCheckSum_2of5(RowStatisticBar pRS)
		{
			if(mCheckSum == Barcode.CheckSums.No)
			{
				return ;
			}
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;
			RowStatisticBar.Character lChk ;
			int lCheckSum = 0 ;
			bool lWeightThree = true ;
			int lCheckSum_Offset = 2 ;	//Uses to adjust for start character and stop character
			try
			{
				lChk = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count-lCheckSum_Offset] ;
				lChk.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
				// An error character in the check digit or in any data digit stops the check
				// before int.Parse is reached. BarcodeValue then keeps the value built earlier,
				// which still contains the check digit.
				if(lChk.CharacterValue.ToString() == mErrorCharacter.ToString())
				{
					return ;
				}
				for(int i = lRS.Characters.Count - 1 ; i >= 0 ; i --)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
					if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
					{
						if(lCH.CharacterValue.ToString() == mErrorCharacter.ToString())
						{
							return ;
						}
						if(lWeightThree)
						{
							lCH.CheckSum = (int.Parse(lCH.CharacterValue) * 3) ;
							lWeightThree = false ;
						}
						else
						{
							lCH.CheckSum = int.Parse(lCH.CharacterValue) ;
							lWeightThree = true ;
						}
					}
				}
				for(int i = 0 ; i < lRS.Characters.Count ; i ++)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
					if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
					{
						lCheckSum = lCheckSum + lCH.CheckSum ;
					}
				}
				lRS.CheckSum = lCheckSum % 10 ;
				// A remainder of 0 stays 0 rather than becoming 10.
				if(lRS.CheckSum > 0)
				{
					lRS.CheckSum = 10 - lRS.CheckSum ;
				}
				if(lRS.CheckSum != int.Parse(lChk.CharacterValue))
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_CheckSum_Value ;
					lRS.StatusMessage = "Invalid CheckSum value. Checksum is " + lChk.CharacterValue + ", but expected " + lRS.CheckSum ;
				}
				lRS.BarcodeValue = "" ;
				for(int i = 0 ; i < lRS.Characters.Count ; i ++)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
					// remove invalid character and the checksum character
					if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
					{
						// The check digit is now CheckSumCharacter, so the rebuilt value holds
						// only the data digits.
						lRS.BarcodeValue = lRS.BarcodeValue + lCH.CharacterValue ;
					}
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Decodes Interleaved 2 of 5 rows. A leading white item is dropped. Items are then split
		/// into a 4-item start, 10-item blocks starting at 4, 14, 24 and so on while below Count-3,
		/// and a 3-item stop at Count-3. For Count = 27: start 0–3, blocks at 4 and 14, stop 24–26.
		/// In each block black items form one digit and white items the next.
		/// </summary>
		private void Process_2of5Int()
		{
			int lSequence = 0 ;
			int lSequenceCharacterItem = 0 ;
			int lSequenceCharacterItem2 = 0 ;
			bool lDataPair = false ;
			int lItemCount = 0 ;
			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Character lCH2 = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;

				SG.BarList.Sort() ;

				for(int i = 0 ; i < SG.BarList.Count ; i++)
				{
					RowStatisticBar lRS = (RowStatisticBar) SG.BarList[i] ;
					if(!IsValid_2of5(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Barcode is not 2of5";
						continue;
					}
					lITM = (RowStatisticBar.Item) lRS.Items[0];
					if (lITM.Black == false)
					{
						lRS.Items.RemoveAt(0) ;
					}
					lItemCount = lRS.Items.Count ;
					for(int j = 0 ; j < lItemCount ; j ++)
					{
						if( j == 0                    ||
							j == lItemCount - 3        ||
							((j-4) % 10 == 0 && j > 3 && j < lItemCount -3)
						 ) 
						{
							if( j == 0                    ||
							j == lItemCount - 3        
								)
							{lDataPair = false;}
							else
							{lDataPair = true ;}

							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
							// Assign Start & Stop Characters
							if(lDataPair == false && j == 0) lCH.CharacterType = (int) CharacterTypes.StartCharacter ;
							// Start and stop are typed here so that AssignCharacter_2of5 skips
							// them and only the data digits are looked up.
							if(lDataPair == false && j == lItemCount -3) lCH.CharacterType = (int) CharacterTypes.StopCharacter;

							lSequenceCharacterItem = 0 ;
							lRS.Characters.Add(lCH) ;
							// Each 10-item block creates two characters side by side: lCH collects
							// the bars and lCH2 the spaces.
							if(lDataPair)
							{
								lCH2 = new RowStatisticBar.Character() ;
								lCH2.Sequence = lSequence++ ;
								lCH2.CharacterType = (int) CharacterTypes.DataCharacter ;
								lSequenceCharacterItem2 = 0 ;
								lRS.Characters.Add(lCH2) ;
							}
						}
						lITM = (RowStatisticBar.Item) lRS.Items[j];

						if(lDataPair == false)
						{
							lCI = new RowStatisticBar.CharacterItem();
							lCI.Sequence  = lSequenceCharacterItem++;
							lCI.Width = lITM.Width;
							lCI.Black      = lITM.Black;
							lCH.CharacterItems.Add(lCI);
						}

						if(lDataPair)
						{
							if(lITM.Black)
							{
								lCI = new RowStatisticBar.CharacterItem();
								lCI.Sequence  = lSequenceCharacterItem++;
								lCI.Width = lITM.Width;
								lCI.Black      = lITM.Black;
								lCH.CharacterItems.Add(lCI);
							}
							else
							{
								lCI = new RowStatisticBar.CharacterItem();
								lCI.Sequence  = lSequenceCharacterItem2++;
								lCI.Width = lITM.Width;
								lCI.Black      = lITM.Black;
								lCH2.CharacterItems.Add(lCI);
							}
						}
					}
					// Widths and characters are assigned when either the start or the stop
					// validates. With neither, the row keeps only the status the validators set.
					if(ValidateStartCode_2of5Int(lRS) || ValidateStopCode_2of5Int(lRS))
					{

						// Both colours are processed because each block carries one digit in bars
						// and the next in spaces.
						AssignBarWidth_2of5(lRS,true);
						AssignBarWidth_2of5(lRS,false);
						AssignCharacter_2of5(lRS,true);
						AssignCharacter_2of5(lRS,false);
						AssignBarcodeValue_2of5(lRS) ;
						CalculateCheckSum_2of5(lRS);
                    }
                }
				if(mDebug)
				{
					PrintRS();
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}


		/// <summary>
		/// The start character must have exactly four items: black, white, black, white. It is
		/// rejected when item 0 is at least twice item 1's width, for example 6 against 3. Any
		/// exception, such as a row with no characters, sets Invalid_Barcode and returns false.
		/// </summary>
		private bool ValidateStartCode_2of5Int(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			try
			{
				RowStatisticBar.Character lCH = (RowStatisticBar.Character) lRS.Characters[0] ;
				if(lCH.CharacterItems.Count != 4 )
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
					lRS.StatusMessage = "Invalid Start Code";
					return false ;
				}
				RowStatisticBar.CharacterItem lCI_1 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[0] ;
				RowStatisticBar.CharacterItem lCI_2 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[1] ;
				RowStatisticBar.CharacterItem lCI_3 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[2] ;
				RowStatisticBar.CharacterItem lCI_4 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[3] ;
				
				if(lCI_1.Black == false || lCI_2.Black == true || lCI_3.Black == false || lCI_4.Black == true)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
					lRS.StatusMessage = "Invalid Start Code";
					return false ;
				}

				for(int i = 0 ; i < lCH.CharacterItems.Count ; i++)
				{
					lCI_1 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[0] ;

					for(int j = 0 ; j < lCH.CharacterItems.Count ; j++)
					{
						lCI_2 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[1] ;
						if(lCI_1.Sequence != lCI_2.Sequence && lCI_1.Width >= lCI_2.Width * 2)
						{
							lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
							lRS.StatusMessage = "Invalid Start Code";
							return false ;
						}
					}
				}
				return true ;
			}
			catch(Exception)
			{
				lRS.StatusCode = (int) StatusCodes.Invalid_Barcode ;
				lRS.StatusMessage = "Error validation start-stop codes";
				return false ;
			}
		}



		/// <summary>
		/// The stop character must have three items: black, white, black. The first bar must be at
		/// least twice the width of each of the other two: 6, 3, 3 passes and 5, 3, 3 fails.
		/// </summary>
		private bool ValidateStopCode_2of5Int(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			try
			{
				RowStatisticBar.Character lCH = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count - 1] ;
				if(lCH.CharacterItems.Count != 3 )
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
					lRS.StatusMessage = "Invalid Start Code";
					return false ;
				}
				RowStatisticBar.CharacterItem lCI_1 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[0] ;
				RowStatisticBar.CharacterItem lCI_2 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[1] ;
				RowStatisticBar.CharacterItem lCI_3 = (RowStatisticBar.CharacterItem) lCH.CharacterItems[2] ;
				
				if(lCI_1.Black == false || lCI_2.Black == true || lCI_3.Black == false)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
					lRS.StatusMessage = "Invalid Start Code";
					return false ;
				}

				if(lCI_1.Width < lCI_2.Width * 2 || lCI_1.Width < lCI_3.Width * 2)
				{
					lRS.StatusCode = (int) StatusCodes.Invalid_Start_Character ;
					lRS.StatusMessage = "Invalid Start Code";
					return false ;
				}
				return true ;
			}
			catch(Exception)
			{
				lRS.StatusCode = (int) StatusCodes.Invalid_Barcode ;
				lRS.StatusMessage = "Error validation start-stop codes";
				return false ;
			}
		}

		private bool IsValid_2of5Int(RowStatisticBar pRS)
		{
			try
			{
				if(pRS.BarCount % 6 > 0 && pRS.BarCount < 11)
				{
					return false ;
				}
				return true ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}


		/// <summary>
		/// Decodes Code128 rows. Both end items are dropped, six items form a character, and
		/// GetBinary turns each item into 1 to 4 modules using the row's narrowest width. The
		/// character set is carried from character to character: each one starts in the running
		/// set, and after a successful lookup the running set becomes whatever that character left
		/// in CharacterSet. That lets start and code-switch characters change how later characters
		/// are read.
		/// </summary>
		private int Process_Code128()
		{
			int lSequence = 0 ;
			int lSequenceCharacterItem = 0 ;
			int lDefaultCharacterSet = 0 ;
			int lReturnCode = 0 ;
			int lNarrow = -1 ;
			int lCount = 0 ;
			string lBinary = "" ;

			Initialize_Code128() ;
			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;
				RowStatisticBar lRS = null ;

				SG.BarList.Sort() ;

				for(int h = 0 ; h < SG.BarList.Count ; h++)
				{
					lRS = (RowStatisticBar) SG.BarList[h] ;
					lRS.Items.RemoveAt(lRS.Items.Count-1) ;
					lRS.Items.RemoveAt(0) ;
					if(!IsValid_Code128(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Barcode is not Code128"  ;
						continue ;
					}

					lNarrow = -1 ;
					for(int i = 0 ; i < lRS.Items.Count ; i ++)
					{
						if(i % 6 == 0)
						{
							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lSequenceCharacterItem = 0 ;
							lRS.Characters.Add(lCH) ;
						}
						lITM = (RowStatisticBar.Item) lRS.Items[i];
						lCI = new RowStatisticBar.CharacterItem();
						lCI.Sequence = lSequenceCharacterItem++;
						lCI.Width = lITM.Width;
						lCI.Black      = lITM.Black;
						lCH.CharacterItems.Add(lCI);
						if(lNarrow < 0 || lNarrow > lCI.Width)
						{
							lNarrow = lCI.Width ;
						}
					}

					lBinary = "" ;
					lCount = lRS.Characters.Count ;
					// Reset for each row, so one symbol's set switches do not carry into the next
					// row.
					lDefaultCharacterSet = GetDefaultCharacterSet_Code128();
					for(int i = 0 ; i < lCount ; i ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
						lCH.CharacterSet =  lDefaultCharacterSet;
						lCH.CharacterSet2 =  lDefaultCharacterSet;
						lCH.BinaryValues = "" ;
						int lCharacterItemCount = lCH.CharacterItems.Count;
						for(int j = 0 ; j < lCharacterItemCount; j++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[j] ;
							lBinary = GetBinary(lNarrow,lCI.Black,lCI.Width) ;
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lBinary.Trim();
						}
						lReturnCode = GetCharacterCode_Code128(ref lCH) ;
						// A failed lookup leaves the running set unchanged, so one unreadable
						// character does not reset the set for those after it.
						if(lReturnCode == (int) StatusCodes.No_Error)
						{
							lDefaultCharacterSet = lCH.CharacterSet ;
						}
					}

					// Runs before GetBarcodeValue_Code128 because it retypes the check character,
					// which keeps it out of the value.
					CalculateCheckSum_Code128(lRS) ;
					GetBarcodeValue_Code128(lRS) ;
				}
				if(mDebug)
				{
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
			return lReturnCode ;
		}

		/// <summary>
		/// Finds the entry whose Encoding equals the bit string. Codes 0 to 95 are data. Codes 96
		/// to 106 depend on the character's current set: in set C, 96, 97 and 99 are data, while in
		/// A or B they are FNC3, FNC2 and a switch to C. An unmatched string gets
		/// Unable_To_Translate and CodeIndex 0, so later table lookups by CodeIndex still stay in
		/// range.
		/// </summary>
		private int GetCharacterCode_Code128(ref RowStatisticBar.Character pCH)
		{
			RowStatisticBar.Character lCH = pCH ;
			string lBits = lCH.BinaryValues.Trim() ;
			int lMax = mCode128.Count;
			int lFirstDataValue = 0;
			int lFirstFunctionValue = 96;
			int lLastDataValue = 95;
			Code128 lC128 = new Code128(-1,"",' ',' ',32);
			for(int i = 0 ; i < lMax ; i ++)
			{
				Code128 lEntry = (Code128) mCode128[i] ;
				if(lEntry.Encoding == lBits)
				{
					lC128 = lEntry ;
					break ;
				}
			}
			if(lC128.CodeValue < 0)
			{
				lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
				lCH.StatusMessage = "Unable to Translate" ;
				lCH.CodeIndex = 0 ;
				return lCH.StatusCode ;
			}
			lCH.CodeIndex = lC128.CodeValue ;
			if(lC128.CodeValue >= lFirstDataValue && lC128.CodeValue <= lLastDataValue)
			{
				lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
				return (int) StatusCodes.No_Error ;
			}else
			if(lC128.CodeValue >= lFirstFunctionValue)
			{
				switch(lC128.CodeValue)
				{
					case 96 :
						lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
						if(lCH.CharacterSet == START_C)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.FunctionKey ;
						lCH.ActionValue = 3 ;	// FNC3
						break;
					case 97 :
						lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
						if(lCH.CharacterSet == START_C)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.FunctionKey ;
						lCH.ActionValue = 2 ;	// FNC2
						break;
					// In set A this is a one-character shift to B, in set B a shift to A, recorded
					// in CharacterSet2. In set C it stays a data character.
					case 98 :
						lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
						if(lCH.CharacterSet == START_A)
						{
							lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
							lCH.CharacterSet2 = START_B ;
							lCH.ActionType = (int) ActionTypes.Shift ;
						}
						if(lCH.CharacterSet != START_B)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.CharacterSet2 = START_A ;
						lCH.ActionType = (int) ActionTypes.Shift ;
						break;
					// Changing CharacterSet here is what Process_Code128 copies into the running
					// set. From set B, this character makes the following characters read in set
					// C.
					case 99 :
						lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
						if(lCH.CharacterSet == START_C)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.Code ;
						lCH.CharacterSet = START_C ;
						break;
					// In set B this is FNC4. In set A or C it switches the running set to B.
					case 100 :
						if(lCH.CharacterSet == START_B)
						{
							lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
							lCH.ActionType = (int) ActionTypes.FunctionKey ;
							lCH.ActionValue = 4 ;	// FNC4
						}
						if(lCH.CharacterSet != START_A && lCH.CharacterSet != START_C)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.Code ;
						lCH.CharacterSet = START_B ;
						break;
					// In set A this is FNC4. In set B or C it switches the running set to A.
					case 101 :
						if(lCH.CharacterSet == START_A)
						{
							lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
							lCH.ActionType = (int) ActionTypes.FunctionKey ;
							lCH.ActionValue = 4 ;	// FNC4
						}
						if(lCH.CharacterSet != START_B && lCH.CharacterSet != START_C)
						{
							break;
						}
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.Code ;
						lCH.CharacterSet = START_A ;
						break;
					case 102 :
						lCH.CharacterType = (int) CharacterTypes.FunctionCharacter ;
						lCH.ActionType = (int) ActionTypes.FunctionKey ;
						lCH.ActionValue = 1 ;	// FNC1
						break;
					case START_A :
						lCH.CharacterType = (int) CharacterTypes.StartCharacter ;
						lCH.CharacterSet = START_A ;
						break;
					case START_B :
						lCH.CharacterType = (int) CharacterTypes.StartCharacter ;
						lCH.CharacterSet = START_B ;
						break;
					case START_C :
						lCH.CharacterType = (int) CharacterTypes.StartCharacter ;
						lCH.CharacterSet = START_C ;
						break;
					case STOP_CHARACTER :
						lCH.CharacterType = (int) CharacterTypes.StopCharacter ;
						break;
					default :
						lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
						lCH.StatusMessage = "Unable to translate character" ;
						return lCH.StatusCode ;
				}
			}
			return (int) StatusCodes.No_Error;
		}

		/// <summary>
		/// Builds BarcodeValue from translated data characters, using the A, B or C column of the
		/// table according to the character's set. Set C values are written as their two-digit
		/// number. Example: value 5 is appended as "05".
		/// </summary>
		private int GetBarcodeValue_Code128(RowStatisticBar pRS)
		{
			// Example of the one-character shift: in set A, code 98 followed by code 65 reads 65
			// from the B column, giving 'a', and the next data character returns to set A.
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;
			Code128 lCD ;

			bool lShift = false ;
			int lShiftSet = 0 ;
			int lCharacterSet = 0 ;
			int lSum = 0 ;
			int lCount = lRS.Characters.Count ;

			for (int i = 0 ; i < lCount ; i ++)
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				// Relies on the table index equalling the code value, and on CodeIndex 0 for
				// untranslated characters.
				lCD = (Code128) mCode128[lCH.CodeIndex] ;
				if(lCH.CharacterType == (int) CharacterTypes.DataCharacter || lCH.CharacterType == (int) CharacterTypes.FunctionCharacter)
				{
					if(lCH.StatusCode == (int) StatusCodes.Unable_To_Translate)
					{
						if(mErrorCharacter.ToString().Trim().Length > 0)
						{
							lCH.CharacterValue  = mErrorCharacter.ToString().Trim() ;
						}
					}
					else
					{
						if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
						{
							if(lShift)
							{
								lCharacterSet = lShiftSet ;
								lShift        = false ;
							}
							else
							{
								lCharacterSet = lCH.CharacterSet ;
							}
							// The C column holds the code value itself, so a set C data character
							// stores a number from 0 to 99 as a char.
							switch(lCharacterSet)
							{
								case START_A:
									lCH.CharacterUnit  = lCD.A;
									break;
								case START_B:
									lCH.CharacterUnit  = lCD.B;
									break;
								case START_C:
									lCH.CharacterUnit  = (char) lCD.C;
									break;
								default:
									break;
							}
							lCH.CharacterValue = lCH.CharacterUnit.ToString();
							if(lCH.CharacterSet == START_C)
							{
								lRS.BarcodeValue = lRS.BarcodeValue + ((byte) lCH.CharacterUnit).ToString("00");
							}
							else
							{
								lRS.BarcodeValue = lRS.BarcodeValue + lCH.CharacterUnit.ToString() ;
							}
						}
						else if(lCH.ActionType == (int) ActionTypes.Shift)
						{
							lShift	   = true ;
							lShiftSet = lCH.CharacterSet2 ;
						}
					}

				}
			}
			return lSum ;
		}

		/// <summary>
		/// Both plain Code128 and Code128A start in set A. A start character in the symbol then
		/// replaces the default through GetCharacterCode_Code128. Any other barcode type gives 0.
		/// </summary>
		private int GetDefaultCharacterSet_Code128()
		{
			int lCS = 0 ;
			if(mBarcodeType == Barcode.BarcodeTypes.Code128)
			{
				lCS = START_A ;
			}
			if(mBarcodeType == Barcode.BarcodeTypes.Code128A)
			{
				lCS = START_A ;
			}
			if(mBarcodeType == Barcode.BarcodeTypes.Code128B)
			{
				lCS = START_B ;
			}
			if(mBarcodeType == Barcode.BarcodeTypes.Code128C)
			{
				lCS = START_C ;
			}
			return lCS ;
		}

		/// <summary>
		/// Three bars per character plus the extra bar of the stop pattern gives 3n + 1 bars. So 4,
		/// 7 and 10 pass and 5 fails.
		/// </summary>
		private bool IsValid_Code128(RowStatisticBar pRS)
		{
			if(((pRS.BarCount - 1) % 3 == 0) && (pRS.BarCount >= 4  ))
			{
				return true ;
			}
			return false ;
		}
		/// <summary>
		/// Computes the Code128 checksum. The check character is the one before the stop, or the
		/// last one when no stop is present; it is retyped and its CheckSum zeroed even when
		/// checksums are off. The start value is weighted 1 and each following character is
		/// weighted by its position 1, 2, 3 ..., and the sum is taken modulo 103. Example: START_B
		/// 104, 'A' 33, 'B' 34: 104 + 33 + 68 = 205, 205 mod 103 = 102.
		/// </summary>
		private void CalculateCheckSum_Code128(RowStatisticBar pRS)
		{
			RowStatisticBar lRS = pRS ;
			RowStatisticBar.Character lCH ;
			RowStatisticBar.Character lChk ;
			Code128 lCD ;
			int lSum = 0 ;
			int lCount = lRS.Characters.Count ;
			lChk = (RowStatisticBar.Character) pRS.Characters[lCount - 1] ;
			if(lChk.CharacterType == (int) CharacterTypes.StopCharacter)
			{
				lChk = (RowStatisticBar.Character) pRS.Characters[lCount - 2];
			}
			lChk.CheckSum    = 0 ;
			lChk.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
			if(mCheckSum == Barcode.CheckSums.No)
			{
				return ;
			}
			int lCounter = 1 ;
			for (int i = 0 ; i < lCount ; i ++)
			{
				lCH = (RowStatisticBar.Character) lRS.Characters[i] ;
				lCD = (Code128) mCode128[lCH.CodeIndex] ;
				if(lCH.CharacterType == (int) CharacterTypes.StartCharacter && i == 0)
				{
					lCH.CheckSum = lCD.C ;
				}else
				if(lCH.CharacterType != (int) CharacterTypes.StopCharacter && lCH.CharacterType != (int) CharacterTypes.CheckSumCharacter)
				{
					// Untranslated characters have CodeIndex 0, so they still use up a weight but
					// add 0.
					lCH.CheckSum = lCD.C * lCounter++;
				}
			}
			for(int i = 0 ; i < lCount ; i++)
			{
				lCH = (RowStatisticBar.Character) pRS.Characters[i] ;
				lSum = lSum + lCH.CheckSum ;
			}
			lRS.CheckSum = lSum % START_A ;
			// The result is compared with the check character's code value, and only a mismatch
			// changes the row status.
			if(mCheckSum == Barcode.CheckSums.Yes)
			{
				if(lRS.CheckSum != lChk.CodeIndex)
				{
					lRS.StatusCode	  = (int) StatusCodes.Invalid_CheckSum_Value ;
					lRS.StatusMessage = "Invalid CheckSum Value";
				}
			}

		}


		/// <summary>
		/// Console dump of each row's bounds and value, used when mDebug is set.
		/// </summary>
		private void PrintRS()
		{
			try
			{
				RowStatisticBar lRS ;

				for(int i = 0 ; i < SG.BarList.Count ; i++)
				{
					lRS = (RowStatisticBar) SG.BarList[i] ;
					Console.WriteLine("Bar: " + lRS.Sequence.ToString() ) ;
					Console.WriteLine("X1:   " + lRS.X1.ToString()) ;
					Console.WriteLine("Y1:   " + lRS.Y1.ToString()) ;
					Console.WriteLine("X2:   " + lRS.X2.ToString()) ;
					Console.WriteLine("Y2:   " + lRS.Y2.ToString()) ;
					Console.WriteLine(lRS.BarcodeValue) ;
					Console.WriteLine("") ;
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Console dump of every character's bit string, value and items, used when mDebug is set.
		/// </summary>
		private void PrintBarcodeCodeDetail()
		{
			RowStatisticBar.CharacterItem lCI ;
			RowStatisticBar.Character lCH ;
			for(int i = 0 ; i < SG.BarList.Count ; i++)
			{
				RowStatisticBar lRS = (RowStatisticBar) SG.BarList[i] ;
				Console.WriteLine("Bar: " + lRS.Sequence.ToString() ) ;
				for(int j = 0 ; j < lRS.Characters.Count ; j ++)
				{
					lCH = (RowStatisticBar.Character) lRS.Characters[j];
					Console.WriteLine("Character: " + lCH.Sequence.ToString() ) ;
					Console.WriteLine("Binary: " + lCH.BinaryValues) ;
					Console.WriteLine("Value:  " + lCH.CharacterValue) ;
					for(int k = 0 ; k < lCH.CharacterItems.Count ; k ++)
					{
						lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[k];
						Console.WriteLine(lCI.Sequence.ToString()
							+ " : Item: " + lCI.Width.ToString()
							+ ":" + lCI.Black.ToString()) ;
					}
					Console.WriteLine("") ;
				}
				Console.WriteLine("") ;
			}
		}
		/// <summary>
		/// Console dump of each row's raw items before grouping.
		/// </summary>
		private void PrintRSItems()
		{
			for(int h = 0 ; h < SG.BarList.Count ; h++)
			{
				RowStatisticBar lRS = (RowStatisticBar) SG.BarList[h] ;
				Console.WriteLine(">>>>>>>>>>>>>>>>>> RS.Items: " +lRS.Sequence.ToString()+ lRS.Items.Count) ;
				for(int i = 0 ; i < lRS.Items.Count ; i ++)
				{
					RowStatisticBar.Item lITM = (RowStatisticBar.Item) lRS.Items[i];
					Console.WriteLine(lITM.Sequence.ToString()+":" +lITM.Black+":"+lITM.Width + ":" + lITM.X1+ ":" + lITM.Y1) ;
				}
				Console.WriteLine("") ;
				Console.WriteLine("") ;
				Console.WriteLine("") ;
			}
			Console.WriteLine("::") ;
		}


		

		/// <summary>
		/// Builds the 107-entry Code128 table in code order, so each entry's list index equals its
		/// code value. Column A gives control characters 0 to 31 for codes 64 to 95, column B gives
		/// the lower-case range, and C repeats the code value for set C and for checksum weights.
		/// Function, start and stop entries carry character 0.
		/// </summary>
		private void Initialize_Code128()
		{
			if(mCode128Initialized)
			{
				return;
			}

			// Clearing first keeps the table at 107 entries even if it is rebuilt.
			mCode128.Clear();
//0		
mCode128.Add (new Code128(0,"11011001100",' ',' ',0));

//1		
mCode128.Add (new Code128(1,"11001101100",'!','!',1));

//2		
mCode128.Add (new Code128(2,"11001100110",'"','"',2));

//3		
mCode128.Add (new Code128(3,"10010011000",'#','#',3));

//4		
mCode128.Add (new Code128(4,"10010001100",'$','$',4));

//5		
mCode128.Add (new Code128(5,"10001001100",'%','%',5));

//6		
mCode128.Add (new Code128(6,"10011001000",'&','&',6));

//7		
mCode128.Add (new Code128(7,"10011000100",'\'','\'',7));

//8		
mCode128.Add (new Code128(8,"10001100100",'(','(',8));

//9		
mCode128.Add (new Code128(9,"11001001000",')',')',9));

//10		
mCode128.Add (new Code128(10,"11001000100",'*','*',10));

//11		
mCode128.Add (new Code128(11,"11000100100",'+','+',11));

//12		
mCode128.Add (new Code128(12,"10110011100",',',',',12));

//13		
mCode128.Add (new Code128(13,"10011011100",'-','-',13));

//14		
mCode128.Add (new Code128(14,"10011001110",'.','.',14));

//15		
mCode128.Add (new Code128(15,"10111001100",'/','/',15));

//16		
mCode128.Add (new Code128(16,"10011101100",'0','0',16));

//17		
mCode128.Add (new Code128(17,"10011100110",'1','1',17));

//18		
mCode128.Add (new Code128(18,"11001110010",'2','2',18));

//19		
mCode128.Add (new Code128(19,"11001011100",'3','3',19));

//20		
mCode128.Add (new Code128(20,"11001001110",'4','4',20));

//21		
mCode128.Add (new Code128(21,"11011100100",'5','5',21));

//22		
mCode128.Add (new Code128(22,"11001110100",'6','6',22));

//23		
mCode128.Add (new Code128(23,"11101101110",'7','7',23));

//24		
mCode128.Add (new Code128(24,"11101001100",'8','8',24));

//25		
mCode128.Add (new Code128(25,"11100101100",'9','9',25));

//26		
mCode128.Add (new Code128(26,"11100100110",':',':',26));

//27		
mCode128.Add (new Code128(27,"11101100100",';',';',27));

//28		
mCode128.Add (new Code128(28,"11100110100",'<','<',28));

//29		
mCode128.Add (new Code128(29,"11100110010",'=','=',29));

//30	11011011000
mCode128.Add (new Code128(30,"11011011000",'>','>',30));

//31	11011000110
mCode128.Add (new Code128(31,"11011000110",'?','?',31));

//32	11000110110
mCode128.Add (new Code128(32,"11000110110",'@','@',32));

//33		
mCode128.Add (new Code128(33,"10100011000",'A','A',33));

//34		
mCode128.Add (new Code128(34,"10001011000",'B','B',34));

//35		
mCode128.Add (new Code128(35,"10001000110",'C','C',35));

//36		
mCode128.Add (new Code128(36,"10110001000",'D','D',36));

//37		
mCode128.Add (new Code128(37,"10001101000",'E','E',37));

//38		
mCode128.Add (new Code128(38,"10001100010",'F','F',38));

//39		
mCode128.Add (new Code128(39,"11010001000",'G','G',39));

//40		
mCode128.Add (new Code128(40,"11000101000",'H','H',40));

//41		
mCode128.Add (new Code128(41,"11000100010",'I','I',41));

//42		
mCode128.Add (new Code128(42,"10110111000",'J','J',42));

//43		
mCode128.Add (new Code128(43,"10110001110",'K','K',43));

//44		
mCode128.Add (new Code128(44,"10001101110",'L','L',44));

//45		
mCode128.Add (new Code128(45,"10111011000",'M','M',45));

//46		
mCode128.Add (new Code128(46,"10111000110",'N','N',46));

//47		
mCode128.Add (new Code128(47,"10001110110",'O','O',47));

//48		
mCode128.Add (new Code128(48,"11101110110",'P','P',48));

//49		
mCode128.Add (new Code128(49,"11010001110",'Q','Q',49));

//50		
mCode128.Add (new Code128(50,"11000101110",'R','R',50));

//51		
mCode128.Add (new Code128(51,"11011101000",'S','S',51));

//52		
mCode128.Add (new Code128(52,"11011100010",'T','T',52));

//53		
mCode128.Add (new Code128(53,"11011101110",'U','U',53));

//54		
mCode128.Add (new Code128(54,"11101011000",'V','V',54));

//55		
mCode128.Add (new Code128(55,"11101000110",'W','W',55));

//56		
mCode128.Add (new Code128(56,"11100010110",'X','X',56));

//57		
mCode128.Add (new Code128(57,"11101101000",'Y','Y',57));

//58		
mCode128.Add (new Code128(58,"11101100010",'Z','Z',58));

//59		
mCode128.Add (new Code128(59,"11100011010",'[','[',59));

//60		
mCode128.Add (new Code128(60,"11101111010",'\\','\\',60));

//61		
mCode128.Add (new Code128(61,"11001000010",']',']',61));

//62		
mCode128.Add (new Code128(62,"11110001010",'^','^',62));

//63		
mCode128.Add (new Code128(63,"10100110000",'_','_',63));

//64		
mCode128.Add (new Code128(64,"10100001100",(char) 0,'`',64));

//65		
mCode128.Add (new Code128(65,"10010110000",(char) 1,'a',65));

//66		
mCode128.Add (new Code128(66,"10010000110",(char) 2,'b',66));

//67		
mCode128.Add (new Code128(67,"10000101100",(char) 3,'c',67));

//68		
mCode128.Add (new Code128(68,"10000100110",(char) 4,'d',68));

//69		
mCode128.Add (new Code128(69,"10110010000",(char) 5,'e',69));

//70		
mCode128.Add (new Code128(70,"10110000100",(char) 6,'f',70));

//71		
mCode128.Add (new Code128(71,"10011010000",(char) 7,'g',71));

//72		
mCode128.Add (new Code128(72,"10011000010",(char) 8,'h',72));

//73		
mCode128.Add (new Code128(73,"10000110100",(char) 9,'i',73));

//74		
mCode128.Add (new Code128(74,"10000110010",(char) 10,'j',74));

//75		
mCode128.Add (new Code128(75,"11000010010",(char) 11,'k',75));

//76		
mCode128.Add (new Code128(76,"11001010000",(char) 12,'l',76));

//77		
mCode128.Add (new Code128(77,"11110111010",(char) 13,'m',77));

//78		
mCode128.Add (new Code128(78,"11000010100",(char) 14,'n',78));

//79		
mCode128.Add (new Code128(79,"10001111010",(char) 15,'o',79));

//80		
mCode128.Add (new Code128(80,"10100111100",(char) 16,'p',80));

//81		
mCode128.Add (new Code128(81,"10010111100",(char) 17,'q',81));

//82		
mCode128.Add (new Code128(82,"10010011110",(char) 18,'r',82));

//83		
mCode128.Add (new Code128(83,"10111100100",(char) 19,'s',83));

//84		
mCode128.Add (new Code128(84,"10011110100",(char) 20,'t',84));

//85		
mCode128.Add (new Code128(85,"10011110010",(char) 21,'u',85));

//86		
mCode128.Add (new Code128(86,"11110100100",(char) 22,'v',86));

//87		
mCode128.Add (new Code128(87,"11110010100",(char) 23,'w',87));

//88		
mCode128.Add (new Code128(88,"11110010010",(char) 24,'x',88));

//89		
mCode128.Add (new Code128(89,"11011011110",(char) 25,'y',89));

//90		
mCode128.Add (new Code128(90,"11011110110",(char) 26,'z',90));

//91		
mCode128.Add (new Code128(91,"11110110110",(char) 27,'{',91));

//92		
mCode128.Add (new Code128(92,"10101111000",(char) 28,'|',92));

//93		
mCode128.Add (new Code128(93,"10100011110",(char) 29,'}',93));

//94		
mCode128.Add (new Code128(94,"10001011110",(char) 30,'~',94));

//95		
mCode128.Add (new Code128(95,"10111101000",(char) 31,(char) 127,95));

//96		
mCode128.Add (new Code128(96,"10111100010",(char) 0,(char) 0,96));

//97		
mCode128.Add (new Code128(97,"11110101000",(char) 0,(char) 0,97));

//98		
mCode128.Add (new Code128(98,"11110100010",(char) 0,(char) 0,98));

//99		
mCode128.Add (new Code128(99,"10111011110",(char) 0,(char) 0,99));

//100		
mCode128.Add (new Code128(100,"10111101110",(char) 0,(char) 0,100));

//101		
mCode128.Add (new Code128(101,"11101011110",(char) 0,(char) 0,101));

//102		
mCode128.Add (new Code128(102,"11110101110",(char) 0,(char) 0,102));

//103		
mCode128.Add (new Code128(START_A,"11010000100",(char) 0,(char) 0,START_A));

//104		
mCode128.Add (new Code128(START_B,"11010010000",(char) 0,(char) 0,START_B));

//105		
mCode128.Add (new Code128(START_C,"11010011100",(char) 0,(char) 0,START_C));

//106		
mCode128.Add (new Code128(STOP_CHARACTER,"11000111010",(char) 0,(char) 0,STOP_CHARACTER));

			mCode128Initialized = true ;
		}

		/// <summary>
		/// Decodes Code39 rows. Every item at an index that is a multiple of 10 is skipped and
		/// starts a new character, so characters take items 1–9, 11–19 and so on; for Count = 29
		/// that is 1–9, 11–19 and 21–28. Three items per character are marked wide, and each item
		/// becomes 1 or 0, doubled when wide, giving 12-module strings for the lookup. Start and
		/// stop asterisks, length, and an optional mod 43 check are then applied before the value
		/// is built.
		/// </summary>
		private int Process_Code39()
		{
			int lSequence = 0 ;
			int lSequence2 = 0 ;
			int lIndex = 0 ;
			int lReturnCode = 0 ;
			string lMessage = "" ;
			string lBits = "" ;
			int lCharacterCount = 0 ;

			try
			{
				RowStatisticBar.CharacterItem lCI ;
				RowStatisticBar.Character lCH = new RowStatisticBar.Character() ;
				RowStatisticBar.Item      lITM ;
				SG.BarList.Sort() ;

				for(int i = 0 ; i < SG.BarList.Count ; i++)
				{
					RowStatisticBar lRS = (RowStatisticBar) SG.BarList[i] ;
					if(!IsValid_Code39(lRS))
					{
						lRS.Deleted = true ;
						lRS.StatusCode = (int) Barcode.StatusCodes.Invalid_Barcode ;
						lRS.StatusMessage = "Barcode is not Code39"  ;
						continue;
					}
					for(int j = 0 ; j < lRS.Count ; j ++)
					{
						// break on start/stop*
						if(j % 10 == 0)
						{
							lCH = new RowStatisticBar.Character() ;
							lCH.Sequence = lSequence++ ;
							lSequence2 = -1 ;
							lRS.Characters.Add(lCH) ;
							// The skipped item is the one between characters, and lSequence2
							// restarts at -1 so the first kept item gets Sequence -1.
							j++;
						}
						lITM = (RowStatisticBar.Item) lRS.Items[j];
						lCI = new RowStatisticBar.CharacterItem();
						lCI.Sequence  = lSequence2++;
						lCI.Width     = lITM.Width;
						lCI.Black     = lITM.Black;
						lCH.CharacterItems.Add(lCI);

					}
					lCharacterCount = lRS.Characters.Count ;

					//Assign Wide
					for(int j = 0 ; j < lCharacterCount ; j++)
					{
						// A character with fewer than three items ends the marking loop.
						// Characters after it get no wide items, so their lookups fail.
						lCH = (RowStatisticBar.Character) lRS.Characters[j] ;
						if(lCH.CharacterItems.Count < 3)
						{
							lCH.StatusCode = (int) StatusCodes.Unable_To_Translate ;
							lCH.StatusMessage = "Invalid Character";
							break;
						}

						// sort by width
						lCH.CharacterItems.Sort(new FISEG.CharacterItemSort(1));

						// The first three items in CharacterItemSort(1) order become wide,
						// matching the three wide items in each pattern.
						for(int k = 0 ; k < 3 ; k ++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[k] ;
							lCI.Wide  = true ;
						}
						// sort back by sequence
						lCH.CharacterItems.Sort(new FISEG.CharacterItemSort(0));
					}

					//Find value
					lBits = "" ;
					for(int j = 0 ; j < lCharacterCount ; j++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[j] ;
						lCH.BinaryValues = "" ;
						int lCharacterItemCount = lCH.CharacterItems.Count;
						for(int k = 0 ; k < lCharacterItemCount ; k ++)
						{
							lCI = (RowStatisticBar.CharacterItem) lCH.CharacterItems[k] ;
							if(lCI.Black == true)
							{
								lBits = "1" ; // Black
							}
							else
							{
								lBits = "0" ; // White
							}
							if(lCI.Wide == true)   // It is wide
							{
								// Example: a wide black item gives "11" and a narrow white item
								// "0". Nine items with three wide give twelve modules.
								lBits = lBits.Trim() + lBits.Trim() ;
							}
							lCH.BinaryValues = lCH.BinaryValues.Trim() + lBits.Trim();
						}
						lBits = "" ;
						lReturnCode = GetCharacter_Code39(lCH.BinaryValues,ref lBits,ref lIndex,ref lMessage) ;
						lCH.CharacterValue = lBits ;
						lCH.CheckSum = lIndex ;
						lCH.StatusCode = lReturnCode;
						lCH.StatusMessage = lMessage ;

						// An asterisk is typed Start only at index 0 and Stop only at the last
						// index. Anywhere else it becomes InvalidCharacter and is left out of the
						// value.
						if(lBits == "*")
						{
							if(j==0)
							{
								lCH.CharacterType = (int) CharacterTypes.StartCharacter ;
							}else
								if(j==lCharacterCount - 1)
							{
								lCH.CharacterType = (int) CharacterTypes.StopCharacter ;
							}
							else
							{
								// Found an astericks in the middle. Clear it out
								lCH.CharacterType = (int) CharacterTypes.InvalidCharacter ;
							}
						}
						else
						{
							lCH.CharacterType = (int) CharacterTypes.DataCharacter ;
						}
						// Adds every character's checksum value. Start and stop add 0 and the
						// check character adds its own value, which is subtracted again below.
						lRS.CheckSum = lRS.CheckSum + lIndex ;
					}

					// "ACTUAL" counts every character, including start, stop and check. For
					// example "*A*" counts as 3.
					lCharacterCount = GetCharacterCount_Code39(lRS,"ACTUAL") ;

					if(lCharacterCount < 3 && lRS.StatusCode == (int) StatusCodes.No_Error)
					{
						lRS.StatusCode = (int) StatusCodes.Results_Less_Than_Three_Characters ;
						lRS.StatusMessage = "Invalid length on results, must be at least 1 character";
					}
					//Astericks are required on the start and stop
					CheckStartStop_Code39(lRS);

					// The check is skipped once any earlier status is set.
					if(mCheckSum == Barcode.CheckSums.Yes && lRS.StatusCode == (int) StatusCodes.No_Error)
					{
						// The check character is the one before the stop. Subtracting its own
						// value gives the total of the other characters. Example for A (10), B
						// (11) with check L (21): the running total is 42, 42 - 21 = 21, 21 mod 43
						// = 21, which matches.
						lCH = (RowStatisticBar.Character) lRS.Characters[lRS.Characters.Count - 2] ;
						lCH.CharacterType = (int) CharacterTypes.CheckSumCharacter ;
						int lChk = GetCheckSum_Code39(lRS.CheckSum - lCH.CheckSum) ;
						if(lChk != lCH.CheckSum)
						{
							lRS.StatusCode = (int) StatusCodes.Invalid_CheckSum_Value ;
							lRS.StatusMessage = "Checksum value was " + lCH.CheckSum.ToString() + ", expected " + lChk;
						}
					}
					lRS.BarcodeRawValue = "" ;
					for(int j = 0 ; j < lCharacterCount ; j ++)
					{
						lCH = (RowStatisticBar.Character) lRS.Characters[j];
						if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
						{
							lRS.BarcodeRawValue = lRS.BarcodeRawValue + lCH.CharacterValue ;
						}
					}
					lRS.BarcodeValue = lRS.BarcodeRawValue;
				}
				if(mBarcodeType == Barcode.BarcodeTypes.Code39Extended)
				{
					//Create Final Barcode Value
					for(int j = 0 ; j < SG.BarList.Count ; j ++)
					{
						// For the extended type the value is rebuilt from the raw value of each
						// row. Rows with an empty raw value stay empty.
						RowStatisticBar lRS = (RowStatisticBar) SG.BarList[j] ;
						lRS.BarcodeValue = "" ;
						if(lRS.BarcodeRawValue.Trim().Length > 0)
						{
							lRS.BarcodeValue = InterpretExtended_Code39(lRS.BarcodeRawValue);
						}
					}
				}
				if(mDebug)
				{
					PrintRS();
					PrintBarcodeCodeDetail();
				}
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
			return lReturnCode ;
		}

		/// <summary>
		/// Rejects a row only when its bar count is both not a multiple of 5 and below 8. So 7
		/// fails, while 9, 10 and 25 pass.
		/// </summary>
		private bool IsValid_Code39(RowStatisticBar pRS)
		{
			try
			{
				if(pRS.BarCount % 5 > 0 && pRS.BarCount < 8)
				{
					return false ;
				}
				return true ;
			}
				
			catch(Exception)
			{
				return false ;
			}
		}

		/// <summary>
		/// Sets No_Astericks on the first or last character and on the row when that character is
		/// not the asterisk start or stop. That overwrites any earlier row status. Asterisks
		/// between the ends are retyped InvalidCharacter.
		/// </summary>
		private void CheckStartStop_Code39(RowStatisticBar pRS)
		{
			try
			{
				RowStatisticBar.Character lCH ;
				int lCharacterCount = pRS.Characters.Count ;
				for(int i = 0 ; i < lCharacterCount ; i ++)
				{
					lCH = (RowStatisticBar.Character) pRS.Characters[i];
					if(i==0 && lCH.CharacterType != (int) CharacterTypes.StartCharacter)
					{
						lCH.StatusCode           = (int) StatusCodes.No_Astericks ;
						pRS.StatusCode           = (int) StatusCodes.No_Astericks ;
						pRS.StatusMessage        = "Astericks required before and after barcode" ;
					}
					if(i== lCharacterCount -1 && lCH.CharacterType != (int) CharacterTypes.StopCharacter)
					{
						lCH.StatusCode           = (int) StatusCodes.No_Astericks ;
						pRS.StatusCode           = (int) StatusCodes.No_Astericks ;
						pRS.StatusMessage        = "Astericks required before and after barcode" ;
					}
					if(i > 0 && i < lCharacterCount - 1 && lCH.CharacterValue == "*")
					{
						lCH.CharacterType = (int) CharacterTypes.InvalidCharacter ;
					}
				}
				return ;
			}
			catch (Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// "DATA" counts DataCharacter entries. "ACTUAL" and any other text count every character.
		/// </summary>
		private int GetCharacterCount_Code39(RowStatisticBar pRS,string pType)
		{
			RowStatisticBar.Character lCH ;
			int lCount = 0  ;
			int lActualCount = 0 ;
			int lDataCount = 0 ;

			try
			{
				lCount = pRS.Characters.Count ;
				for(int i = 0 ; i < lCount ; i ++)
				{
					lCH = (RowStatisticBar.Character) pRS.Characters[i] ;
					if(lCH.CharacterType == (int) CharacterTypes.DataCharacter)
					{
						lDataCount ++ ;
					}
					lActualCount ++ ;
				}
				if(pType == "DATA") { return lDataCount ;}
				if(pType == "ACTUAL") { return lActualCount; }
				return lActualCount ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}

		/// <summary>
		/// Concatenates every row's BarcodeValue, including rows the decoders flagged Deleted,
		/// which stay in BarList. A line break follows each value that is not empty and does not
		/// start with a space. Rows "123", "" and "AB" give "123\r\nAB\r\n", and Text trims this to
		/// "123\r\nAB". mResults has one entry per row, empty ones included.
		/// </summary>
		private void SetText()
		{
			String lStr ;
			mText = "" ;

			try
			{
				// An empty BarList still leaves mResults with one empty entry, so Count returns 1
				// and Results is not null.
				if(SG.BarList == null || SG.BarList.Count == 0)
				{
					mText = "" ;
					mResults      = new string[1];
					mResults[0]   = "";
					return ;
				}
				mResults      = new string[SG.BarList.Count];
				for(int i = 0 ; i < SG.BarList.Count ; i++)
				{
					RowStatisticBar lRS = (RowStatisticBar) SG.BarList[i] ;
					lStr = lRS.BarcodeValue;
					mText = mText + lStr ;
					if(lStr.Length > 0 && lStr[0] != ' ')
					{
						mText = mText + "\r\n";
					}
					mResults[i] = lRS.BarcodeValue;
				}

			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}

		}

		/// <summary>
		/// Walks the trimmed value from left to right. A pair prefix joins with the next character
		/// into one lookup key; anything else is looked up on its own. "+A1" becomes "a1". A prefix
		/// at the very end is looked up alone and passes through unchanged.
		/// </summary>
		private string InterpretExtended_Code39(string pValue)
		{
			string lRead = "";
			string lChar = mErrorCharacter.ToString() ;
			int lIndex = 0 ;
			try
			{
				pValue = pValue.Trim() ;
				if(pValue.Length == 0) { return "";}
				for(lIndex = 0 ; lIndex < pValue.Length ; lIndex ++)
				{
					lChar = pValue[lIndex].ToString() ;
					if(SHIFT_CHARACTERS.IndexOf(pValue[lIndex]) >= 0 && lIndex + 1 < pValue.Length)
					{
						lIndex++ ;
						lChar = lChar + pValue[lIndex] ;
					}
					lChar = GetCharacterExtended_Code39(lChar).ToString() ;
					lRead = lRead + lChar ;
				}
				return lRead ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}
		/// <summary>
		/// Digits and upper-case letters map to themselves, and listed pairs map to their
		/// characters. Any other single character passes through through char.Parse. A
		/// two-character key that is not listed gives mErrorCharacter.
		/// </summary>
		private char GetCharacterExtended_Code39(string pBits)
		{
            char lChar = '?';

			try
			{
				switch(pBits)
				{
					case "$A" : lChar = (char) 1; break;
					case "$B" : lChar = (char) 2; break;
					case "$C" : lChar = (char) 3; break;
					case "$D" : lChar = (char) 4; break;
					case "$E" : lChar = (char) 5; break;
					case "$F" : lChar = (char) 6; break;
					case "$G" : lChar = (char) 7; break;
					case "$H" : lChar = (char) 8; break;
					case "$I" : lChar = (char) 9; break;
					case "$J" : lChar = (char) 10; break;
					case "$K" : lChar = (char) 11; break;
					case "$L" : lChar = (char) 12; break;
					case "$M" : lChar = (char) 13; break;
					case "$N" : lChar = (char) 14; break;
					case "$O" : lChar = (char) 15; break;
					case "$P" : lChar = (char) 16; break;
					case "$Q" : lChar = (char) 17; break;
					case "$R" : lChar = (char) 18; break;
					case "$S" : lChar = (char) 19; break;
					case "$T" : lChar = (char) 20; break;
					case "$U" : lChar = (char) 21; break;
					case "$V" : lChar = (char) 22; break;
					case "$W" : lChar = (char) 23; break;
					case "$X" : lChar = (char) 24; break;
					case "$Y" : lChar = (char) 25; break;
					case "$Z" : lChar = (char) 26; break;
					case "0" : lChar = '0' ; break;
					case "1" : lChar = '1' ; break;
					case "2" : lChar = '2' ; break;
					case "3" : lChar = '3' ; break;
					case "4" : lChar = '4' ; break;
					case "5" : lChar = '5' ; break;
					case "6" : lChar = '6' ; break;
					case "7" : lChar = '7' ; break;
					case "8" : lChar = '8' ; break;
					case "9" : lChar = '9' ; break;
					case "/A" : lChar = (char) 33 ; break;
					case "/B" : lChar = (char) 34 ; break;
					case "/C" : lChar = (char) 35 ; break;
					case "/D" : lChar = (char) 36 ; break;
					case "/E" : lChar = (char) 37 ; break;
					case "/F" : lChar = (char) 38 ; break;
					case "/G" : lChar = (char) 39 ; break;
					case "/H" : lChar = (char) 40 ; break;
					case "/I" : lChar = (char) 41 ; break;
					case "/J" : lChar = (char) 42 ; break;
					case "/K" : lChar = (char) 43 ; break;
					case "/L" : lChar = (char) 44 ; break;
					case "/O" : lChar = (char) 47 ; break;
					case "/Z" : lChar = (char) 58 ; break;
					case "+A" : lChar = 'a' ; break;
					case "+B" : lChar = 'b' ; break;
					case "+C" : lChar = 'c' ; break;
					case "+D" : lChar = 'd' ; break;
					case "+E" : lChar = 'e' ; break;
					case "+F" : lChar = 'f' ; break;
					case "+G" : lChar = 'g' ; break;
					case "+H" : lChar = 'h' ; break;
					case "+I" : lChar = 'i' ; break;
					case "+J" : lChar = 'j' ; break;
					case "+K" : lChar = 'k' ; break;
					case "+L" : lChar = 'l' ; break;
					case "+M" : lChar = 'm' ; break;
					case "+N" : lChar = 'n' ; break;
					case "+O" : lChar = 'o' ; break;
					case "+P" : lChar = 'p' ; break;
					case "+Q" : lChar = 'q' ; break;
					case "+R" : lChar = 'r' ; break;
					case "+S" : lChar = 's' ; break;
					case "+T" : lChar = 't' ; break;
					case "+U" : lChar = 'u' ; break;
					case "+V" : lChar = 'v' ; break;
					case "+W" : lChar = 'w' ; break;
					case "+X" : lChar = 'x' ; break;
					case "+Y" : lChar = 'y' ; break;
					case "+Z" : lChar = 'z' ; break;
					case "A" : lChar = 'A' ; break;
					case "B" : lChar = 'B' ; break;
					case "C" : lChar = 'C' ; break;
					case "D" : lChar = 'D' ; break;
					case "E" : lChar = 'E' ; break;
					case "F" : lChar = 'F' ; break;
					case "G" : lChar = 'G' ; break;
					case "H" : lChar = 'H' ; break;
					case "I" : lChar = 'I' ; break;
					case "J" : lChar = 'J' ; break;
					case "K" : lChar = 'K' ; break;
					case "L" : lChar = 'L' ; break;
					case "M" : lChar = 'M' ; break;
					case "N" : lChar = 'N' ; break;
					case "O" : lChar = 'O' ; break;
					case "P" : lChar = 'P' ; break;
					case "Q" : lChar = 'Q' ; break;
					case "R" : lChar = 'R' ; break;
					case "S" : lChar = 'S' ; break;
					case "T" : lChar = 'T' ; break;
					case "U" : lChar = 'U' ; break;
					case "V" : lChar = 'V' ; break;
					case "W" : lChar = 'W' ; break;
					case "X" : lChar = 'X' ; break;
					case "Y" : lChar = 'Y' ; break;
					case "Z" : lChar = 'Z' ; break;
					case "%A" : lChar = (char)  27 ; break;
					case "%B" : lChar = (char)  28 ; break;
					case "%C" : lChar = (char)  29 ; break;
					case "%D" : lChar = (char)  30 ; break;
					case "%E" : lChar = (char)  31 ; break;
					case "%F" : lChar = (char)  59 ; break;
					case "%G" : lChar = (char)  60 ; break;
					case "%H" : lChar = (char)  61 ; break;
					case "%I" : lChar = (char)  62 ; break;
					case "%J" : lChar = (char)  63 ; break;
					case "%K" : lChar = (char)  91 ; break;
					case "%L" : lChar = (char)  92 ; break;
					case "%M" : lChar = (char)  93 ; break;
					case "%N" : lChar = (char)  94 ; break;
					case "%O" : lChar = (char)  95 ; break;
					case "%P" : lChar = (char)  123 ; break;
					case "%Q" : lChar = (char)  124 ; break;
					case "%R" : lChar = (char)  125 ; break;
					case "%S" : lChar = (char)  126 ; break;
					case "%T" : lChar = (char)  127 ; break;
					case "%U" : lChar = (char)  0 ; break;
					case "%V" : lChar = '@' ; break;
					case "%W" : lChar = (char)  96 ; break;
					case "%X" : lChar = (char)  127 ; break;
					case "%Y" : lChar = (char)  127 ; break;
					case "%Z" : lChar = (char)  127 ; break;
					default :
						if(pBits.Length > 1)
						{
							lChar = mErrorCharacter ;
						}
						else
						{
							lChar = char.Parse(pBits) ;
						}
						break;
				}
				return lChar ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}

		}

		/// <summary>
		/// Each 12-module pattern gives a character and its mod 43 checksum value, 0 to 42. The
		/// asterisk gets 0. An unmatched string gives mErrorCharacter, checksum 0,
		/// Unable_To_Translate and a message naming the bits.
		/// </summary>
		private int GetCharacter_Code39(string pBits,ref string pCharacter,ref int pCheckSum,ref string pReturnMessage)
		{
			char lChr = mErrorCharacter ;
			int	lChkSum = 0 ;
			int lReturnCode = (int) StatusCodes.No_Error ;
			try
			{
				switch(pBits)
				{
					case "101001101101" : lChr = '0'; lChkSum = 0  ;	break;
					case "110100101011" : lChr = '1'; lChkSum = 1  ;	break;
					case "101100101011" : lChr = '2'; lChkSum = 2  ;	break;
					case "110110010101" : lChr = '3'; lChkSum = 3  ;	break;
					case "101001101011" : lChr = '4'; lChkSum = 4  ;	break;
					case "110100110101" : lChr = '5'; lChkSum = 5  ;	break;
					case "101100110101" : lChr = '6'; lChkSum = 6  ;	break;
					case "101001011011" : lChr = '7'; lChkSum = 7  ;	break;
					case "110100101101" : lChr = '8'; lChkSum = 8  ;	break;
					case "101100101101" : lChr = '9'; lChkSum = 9  ;	break;
					case "110101001011" : lChr = 'A'; lChkSum = 10;	break;
					case "101101001011" : lChr = 'B'; lChkSum = 11;	break;
					case "110110100101" : lChr = 'C'; lChkSum = 12;	break;
					case "101011001011" : lChr = 'D'; lChkSum = 13;	break;
					case "110101100101" : lChr = 'E'; lChkSum = 14;	break;
					case "101101100101" : lChr = 'F'; lChkSum = 15;	break;
					case "101010011011" : lChr = 'G'; lChkSum = 16;	break;
					case "110101001101" : lChr = 'H'; lChkSum = 17;	break;
					case "101101001101" : lChr = 'I'; lChkSum = 18;	break;
					case "101011001101" : lChr = 'J'; lChkSum = 19;	break;
					case "110101010011" : lChr = 'K'; lChkSum = 20;	break;
					case "101101010011" : lChr = 'L'; lChkSum = 21;	break;
					case "110110101001" : lChr = 'M'; lChkSum = 22;	break;
					case "101011010011" : lChr = 'N'; lChkSum = 23;	break;
					case "110101101001" : lChr = 'O'; lChkSum = 24;	break;
					case "101101101001" : lChr = 'P'; lChkSum = 25;	break;
					case "101010110011" : lChr = 'Q'; lChkSum = 26;	break;
					case "110101011001" : lChr = 'R'; lChkSum = 27;	break;
					case "101101011001" : lChr = 'S'; lChkSum = 28;	break;
					case "101011011001" : lChr = 'T'; lChkSum = 29;	break;
					case "110010101011" : lChr = 'U'; lChkSum = 30;	break;
					case "100110101011" : lChr = 'V'; lChkSum = 31;	break;
					case "110011010101" : lChr = 'W'; lChkSum = 32;	break;
					case "100101101011" : lChr = 'X'; lChkSum = 33;	break;
					case "110010110101" : lChr = 'Y'; lChkSum = 34;	break;
					case "100110110101" : lChr = 'Z'; lChkSum = 35;	break;
					case "100101011011" : lChr = '-'; lChkSum = 36;	break;
					case "110010101101" : lChr = '.'; lChkSum = 37;	break;
					case "100110101101" : lChr = ' '; lChkSum = 38;	break;
					case "100100100101" : lChr = '$'; lChkSum = 39;	break;
					case "100100101001" : lChr = '/'; lChkSum = 40;	break;
					case "100101001001" : lChr = '+'; lChkSum = 41;	break;
					case "101001001001" : lChr = '%'; lChkSum = 42;	break;
					case "100101101101" : lChr = '*'; lChkSum = 0 ;	break;
					default:
						lReturnCode = (int) StatusCodes.Unable_To_Translate ;
						pReturnMessage = "Invalid character string: " + pBits ;
						break;
				}
				pCharacter = lChr.ToString() ;
				pCheckSum  = lChkSum ;
				return lReturnCode ;
			}
			catch(Exception e)
			{
				throw new Errors.FI_Exception(e.Message) ;
			}
		}


		/// <summary>
		/// Example: a total of 50 gives 50 mod 43 = 7.
		/// </summary>
		private int GetCheckSum_Code39(int pTotal)
		{
			return pTotal % 43 ;
		}

		/// <summary>
		/// Converts one item width into a run of identical module digits, 1 for black and 0 for
		/// white. The count is the width divided by the narrow width, plus one when more than 5
		/// pixels remain, capped at 4. With narrow 3, width 7 gives 2 modules ("11"). With narrow
		/// 10, width 26 gives 2 remainder 6, so 3 modules. A narrow width of 0 makes the division
		/// throw.
		/// </summary>
		private string GetBinary(int pNarrowWidth,bool pBlack,int pWidth)
		{
			int lModules = pWidth / pNarrowWidth ;
			int lRemainder = pWidth % pNarrowWidth ;
			string lChar = "0" ;
			string lReturn = "" ;
			//White
			if(pBlack)
			{
				lChar = "1" ;
			}
			// The remainder test is in absolute pixels, not a fraction of the narrow width, so for
			// narrow widths of 6 or less it never adds a module.
			if(lRemainder > 5)
			{
				lModules++ ;
			}
			if(lModules > 4) { lModules = 4 ; }
			for(int i = 0 ; i < lModules ; i ++)
			{
				lReturn = lReturn + lChar ;
			}
			return lReturn ;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only the designer container is released here. The helper objects and the bitmap are
			// not disposed by this method.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Creates the container that Dispose releases.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}

		/// <summary>
		/// Reads 0 from the start of a run until its end, then 100, including after an error or an
		/// abort.
		/// </summary>
		[Browsable(false)]
		public int Progress
		{
			get{return mProgress ;}
		}

		/// <summary>
		/// The setter changes mAbort only. Process_Abort also sets SG.Abort.
		/// </summary>
		[Browsable(false)]
		public bool Abort
		{
			get{return mAbort ;}
			set{mAbort = value; }
		}

		/// <summary>
		/// Meaningful only for runs started through Process_Start. Process clears it, and errors
		/// there are thrown instead.
		/// </summary>
		[Browsable(false)]
		public bool ThreadError
		{
			get{return mThreadError ;}
		}

		[Browsable(false)]
		public string ThreadErrorMessage
		{
			get{return mThreadErrorMessage ;}
		}

		[Description("Copyright"),Category("License"),DefaultValue(""),Browsable(true)]
		public string Copyright
		{
			get
			{
				return "Copyright © 2007 Example Works, LLC. All rights reserved.";
			}
		}

		/// <summary>
		/// Reports the version of the assembly that contains this component.
		/// </summary>
		[Description("Version"),Category("License"),DefaultValue(""),Browsable(true)]
		public string Version
		{
			get
			{
				Assembly assem = Assembly.GetExecutingAssembly();
				return assem.GetName().Version.ToString();
			}
		}



		/// <summary>
		/// Returns the trimmed text from the last SetText when QuickVerify passes, otherwise the
		/// fixed demo message.
		/// </summary>
		[Browsable(false)]
		public string Text
		{
			get
			{
				if(AS.QuickVerify())
				{
					return mText.Trim();
				}
				else
				{
					return DemoMessage ;
				}
			}
		}

		/// <summary>
		/// When QuickVerify fails, mResults is replaced by a single demo-message entry. Count then
		/// returns 1 until the next SetText.
		/// </summary>
		[Browsable(false)]
		public string[] Results
		{
			get
			{
				if(AS.QuickVerify())
				{
					return mResults ;
				}
				else
				{
					mResults       = new string[1];
					mResults[0]    = DemoMessage;
					return mResults  ;
				}
			}
		}
		/// <summary>
		/// mResults is null until SetText or Results has run, so reading Count before then throws.
		/// </summary>
		[Browsable(false)]
		public int Count
		{
			get
			{
				return mResults.Length ;
			}
		}
		[Browsable(false)]
		public string DemoMessage
		{
			get
			{
				string lReturn = "The Demo version of OCR Tools .Net Barcode Component will " +
					"\r\ndisplay the processed text results to a readonly window. " +
					"\r\n\r\nThe purchased version will output the processed text results " +
					"\r\nto a String. " +
					"\r\n\r\nwww.BribeDor.example";
				return lReturn ;
			}
		}

		//Barcode Properties
		[Category("Barcode"), Browsable(true) ,Description("Barcode")] 
		public Barcode.BarcodeTypes BarcodeType
		{
			// Read when a run starts, to choose the decoder, and again inside the Code128, Code39
			// and EAN-13 decoders. Set it before calling Process or Process_Start.
			get{return mBarcodeType ;}
			set{mBarcodeType = value ;}
		}

		/// <summary>
		/// Parses with the invariant culture, so the "0.5" strings built by Brightness read the
		/// same whatever the machine's decimal separator.
		/// </summary>
		public double ToDouble(object value) {
			if (value == null) {
				throw new ArgumentNullException("value");
			}
			return System.Convert.ToDouble(value, System.Globalization.CultureInfo.InvariantCulture);
		}

		[Category("Barcode"), Browsable(true) ,Description("Include a Checksum value in the barcode")] 
		public Barcode.CheckSums CheckSum
		{
			get{return mCheckSum ;}
			set{mCheckSum = value ;}
		}

		[Category("Barcode"), Browsable(true) ,Description("Specify a character to denote an error in the barcode.")] 
		public char ErrorCharacter
		{
			get{return mErrorCharacter ;}
			set
			{
				// The round trip through a string returns the same character, so this only
				// replaces a zero character with '*'.
				if(char.Parse(value.ToString()) == 0)
				{
					mErrorCharacter = '*' ;
				}
				else
				{
					mErrorCharacter = value ;
				}
			}
		}

		/// <summary>
		/// Renders mText, untrimmed, as black 12-point text on white. An empty or blank text gives
		/// a 1 by 1 bitmap. The size is measured on a throwaway 1 by 1 bitmap first and truncated
		/// to whole pixels; if it truncates to 0, that measuring bitmap is returned.
		/// </summary>
		[Browsable(false)]
		public Bitmap GetDemoResults
		{
			get
			{ 
				String	lString = mText;
				Bitmap	lBitmap = null;
				Graphics	lGraph = null;
				try
				{
					if(lString.Trim().Length == 0)
					{
						return new Bitmap(1,1) ;
					}
					Font TextFont = new Font("Courier New",12);
					lBitmap = new Bitmap(1,1,PixelFormat.Format24bppRgb);
					lGraph = Graphics.FromImage(lBitmap);
					SizeF textSize = lGraph.MeasureString(lString,TextFont);
					
					int lWidth = (int) textSize.Width ;
					int lHeight = (int) textSize.Height ;
					if(lWidth == 0 || lHeight == 0) { return lBitmap ; }
					lGraph.Dispose();
					lBitmap.Dispose();

					// 32 bits a pixel: Mono does not draw a 24-bit bitmap in a PictureBox.
					lBitmap = new Bitmap(lWidth,lHeight,PixelFormat.Format32bppRgb);
					// The brush and font objects are not disposed here, and the Graphics object
					// stays open on the returned bitmap.
					lGraph = Graphics.FromImage(lBitmap);
					// Draw the image
					lGraph.FillRectangle(new SolidBrush(Color.White), new Rectangle(0, 0, lWidth, lHeight));
					lGraph.DrawString(lString,
						TextFont,
						new SolidBrush(Color.Black),
						0,
						0);
					return lBitmap ;

				}
				catch(Exception e)
				{
					throw new Errors.FI_BitmapException("Unable to return Demo results. " + e.Message) ;
				}
			}
		}	


		/// <summary>
		/// A non-null box creates a new render object for PictureBox with the day-times-month
		/// value. Assigning null clears only mPictureBox and leaves the previous PictureBox in
		/// place.
		/// </summary>
		[Category("Misc"), Browsable(false) ,Description("Placeholder for Extended PictureBox")] 
		public System.Windows.Forms.PictureBox ExtendedPictureBox
		{
			get{return mPictureBox ;}
			set
			{
				mPictureBox = value ;
				if(mPictureBox != null)
				{
					PictureBox = new FIPIC.Render(DateTime.Now.Day*DateTime.Now.Month, value);
				}
			}
		}

		/// <summary>
		/// A non-null image is also passed to BM.SetBitmap. Assigning null clears mBitmap without
		/// telling BM.
		/// </summary>
		[Browsable(false)] 
		public Bitmap BitmapImage
		{
			get{return mBitmap ;}
			set
			{
				if(mBitmap != null)
				{
					mBitmap = null ;
				}
				mBitmap = value ;
				if(mBitmap != null)
				{
					// Set Bitmap Elements for Processing
					BM.SetBitmap(mBitmap) ;
				}
			}
		}

		/// <summary>
		/// Blank names are ignored. Otherwise BM loads the file and its bitmap replaces mBitmap
		/// directly.
		/// </summary>
		[Browsable(false)] 
		public string BitmapImageFile
		{
			get{return mBitmapImageFile ;}
			set
			{
				if(value.Trim().Length > 0 )
				{
					mBitmapImageFile = value ;
					mBitmap = BM.SetBitmapFile(mBitmapImageFile);
				}
			}
		}

		[Category("Misc"), Browsable(true) ,Description("Brightness filter. Values are 1 to 9, 1 being the darkest and 9 the lightest")] 
		public int Brightness
		{
			get{return mBrightness ;}
			set
			{
				mBrightness = value ;
				string lBrightness = "0." + value.ToString().Trim() ;
				SG.Brightness = ToDouble(lBrightness) ;
			}
		}

		/// <summary>
		/// Passed straight to SG.Despeckle; only the copy in mDespeckle is read back by the getter.
		/// </summary>
		[Category("Image"), Browsable(true) ,Description("Minimum number of bits to include")] 
		public int Despeckle
		{
			get{return mDespeckle ;}
			set
			{
				mDespeckle = value ;
				SG.Despeckle = value ;
			}
		}

		/// <summary>
		/// These four registration properties pass straight through to AS and store nothing in this
		/// class.
		/// </summary>
		[Category("Registration"), Browsable(true), DefaultValue("Standard"), Description("Product Name")] 
		public string ProductName
		{
			get{return AS.ProductName ;}
			set{AS.ProductName = value ;}
		}

		[Category("Registration"), Browsable(true), DefaultValue("Demo"), Description("Registered Customer Name")] 
		public string CustomerName
		{
			get{return AS.CustomerName ;}
			set{AS.CustomerName = value ;}
		}

		[Category("Registration"), Browsable(true), DefaultValue(""), Description("Registered Order ID")] 
		public string OrderID
		{
			get{return AS.OrderID ;}
			set{AS.OrderID = value ;}
		}

		[Category("Registration"), Browsable(true), DefaultValue(""), Description("RegistrationCodes")] 
		public string RegistrationCodes
		{
			get{return AS.RegistrationCodes ;}
			set{AS.RegistrationCodes = value ;}
		}

		/// <summary>
		/// SetBarcodeTypes relies on these numbers matching the order of its combo-box items.
		/// </summary>
		public enum BarcodeTypes
		{
			Code39 				= 0,
			Code39Extended		= 1,
			Code128				= 2,
			Code128A		= 3,
			Code128B		= 4,
			Code128C		= 5,
			Standard2of5        = 6,
			Interleaved2of5     = 7,
			Code93				= 8,
			Codabar				= 9,
			EAN_13				= 10,
			UPC_A				= 11
		}

		/// <summary>
		/// WithCheckSum and NoCheckSum name the same values as Yes and No.
		/// </summary>
		public enum CheckSums
		{
			Yes					= 0,
			No					= 1,
			WithCheckSum		= Yes,
			NoCheckSum			= No
		}

		/// <summary>
		/// Stored as int in the StatusCode fields of rows and characters. 0 means no error.
		/// </summary>
		public enum StatusCodes
		{
			No_Error								= 0,
			Invalid_Barcode							= 1,
			Unable_To_Translate						= 2,
			System_Error							= 3,
			Undefined_Barcode						= 4,
			Invalid_CheckSum_Value					= 5,
			No_Astericks     					    = 6,
			Results_Less_Than_Three_Characters  	= 7,
			Invalid_Start_Character  		        = 8,
			Invalid_Stop_Character  				= 9,
			Invalid_Data_Character  				= 10
		}

		/// <summary>
		/// StartStopCharacter is a temporary type. Code93 and EAN-13 decoding replace it with Start
		/// or Stop by position, and the EAN-13 sentinel and system-digit roles use
		/// SentinalCharacter and SecondCharacter.
		/// </summary>
		enum CharacterTypes
		{
			UndefinedCharacter		= 0,
			StartCharacter				= 1,
			StopCharacter				= 2,
			CheckSumCharacter			= 3,
			DataCharacter				= 4,
			InvalidCharacter			= 5,
			TerminatingCharacter		= 6,
			FunctionCharacter			= 7,
			StartStopCharacter				= 8,
			SentinalCharacter			= 9,
			SecondCharacter				= 10,
			ParityCharacter				= 11
		}

		/// <summary>
		/// Odd and even apply to left-half EAN-13 digits and drive the system-digit lookup.
		/// AllCharacters marks right-half patterns, which that lookup ignores.
		/// </summary>
		enum EncodingType_EAN13
		{
			OddParity				= 0,
			EvenParity				= 1,
			AllCharacters				= 2
		}
		/// <summary>
		/// Code marks a Code128 set switch, Shift a one-character set change, and FunctionKey an
		/// FNC, with its number in ActionValue.
		/// </summary>
		enum ActionTypes
		{
			Code									= 0,
			FunctionKey								= 1,
			None									= 2,
			Shift									= 3,
			Start									= 4,
			Stop									= 5
		}

		enum ASCII
		{
			NUL											= 0,
			SOH											= 1,
			STX											= 2,
			ETX											= 3,
			EOT											= 4,
			ENQ											= 5,
			ACK											= 6,
			BEL											= 7,
			BS											= 8,
			HT											= 9,
			LF											= 10,
			VT											= 11,
			FF											= 12,
			CR											= 13,
			SO											= 14,
			SI											= 15,
			DLE											= 16,
			DC1											= 17,
			DC2											= 18,
			DC3											= 19,
			DC4											= 20,
			NAK											= 21,
			SYN											= 22,
			ETB											= 23,
			CAN											= 24,
			EM											= 25,
			SUB											= 26,
			ESC											= 27,
			FS											= 28,
			GS											= 29,
			RS											= 30,
			YS											= 31,
			Space										= 32,
			ExclamationMark								= 33,
			DoubleQuote									= 34,
			HashMark									= 35,
			DollarSign									= 36,
			PercentSign									= 37,
			Ampersand									= 38,
			SingleQuote									= 39,
			LeftParenthesis								= 40,
			RightParenthesis							= 41,
			Astericks									= 42,
			PlusSign									= 43,
			Comma										= 44,
			Dash										= 45,
			Period										= 46,
			ForwardSlash								= 47,
			Number_0									= 48,
			Number_1									= 49,
			Number_2									= 50,
			Number_3									= 51,
			Number_4									= 52,
			Number_5									= 53,
			Number_6									= 54,
			Number_7									= 55,
			Number_8									= 56,
			Number_9									= 57,
			Colon										= 58,
			SemiColon									= 59,
			LessThan									= 60,
			Equal										= 61,
			GreaterThan									= 62,
			QuestionMark								= 63,
			AtSign										= 64,
			Upper_A										= 65,
			Upper_B										= 66,
			Upper_C										= 67,
			Upper_D										= 68,
			Upper_E										= 69,
			Upper_F										= 70,
			Upper_G										= 71,
			Upper_H										= 72,
			Upper_I										= 73,
			Upper_J										= 74,
			Upper_K										= 75,
			Upper_L										= 76,
			Upper_M										= 77,
			Upper_N										= 78,
			Upper_O										= 79,
			Upper_P										= 80,
			Upper_Q										= 81,
			Upper_R										= 82,
			Upper_S										= 83,
			Upper_T										= 84,
			Upper_U										= 85,
			Upper_V										= 86,
			Upper_W										= 87,
			Upper_X										= 88,
			Upper_Y										= 89,
			Upper_Z										= 90,
			LeftBracket									= 91,
			BackwardSlash								= 92,
			RightBracket								= 93,
			Carrot										= 94,
			Underscore									= 95,
			Apostrophe									= 96,
			Lower_a										= 97,
			Lower_b										= 98,
			Lower_c										= 99,
			Lower_d										= 100,
			Lower_e										= 101,
			Lower_f										= 102,
			Lower_g										= 103,
			Lower_h										= 104,
			Lower_i										= 105,
			Lower_j										= 106,
			Lower_k										= 107,
			Lower_l										= 108,
			Lower_m										= 109,
			Lower_n										= 110,
			Lower_o										= 111,
			Lower_p										= 112,
			Lower_q										= 113,
			Lower_r										= 114,
			Lower_s										= 115,
			Lower_t										= 116,
			Lower_u										= 117,
			Lower_v										= 118,
			Lower_w										= 119,
			Lower_x										= 120,
			Lower_y										= 121,
			Lower_z										= 122,
			LeftBrace									= 123,
			Line										= 124,
			RightBrace									= 125,
			Tilde										= 126,
			DEL											= 127
		}

		/// <summary>
		/// Holds a digit with three pattern strings.
		/// </summary>
		private class EAN13_Encoding 
		{
			public EAN13_Encoding(int pDigit,string pA,string pB,string pC)
			{
				Digit       = pDigit ;
				A           = pA ;
				B           = pB ;
				C           = pC;
			}
			public int Digit        = 0;
			public string A         = "";
			public string B         = "";
			public string C         = "";
		}
		/// <summary>
		/// One Code128 table entry. A and B are the characters for sets A and B; C is the numeric
		/// value used for set C output and for checksum weighting, and it equals CodeValue in every
		/// entry built here.
		/// </summary>
		private class Code128
		{

			public Code128(int pCodeValue,string pEncoding,char pA,char pB,int pC)
			{
				CodeValue   = pCodeValue ;
				Encoding    = pEncoding  ;
				A           = pA ;
				B           = pB ;
				C           = pC;
			}
			public int CodeValue        = 0;
			public string Encoding      = "" ;
			public char A               = ' ' ;
			public char B               = ' ' ;
			public int C                = 32;
			public int FunctionType     = 0;
			public bool Action          = false;
		}
	}
}
