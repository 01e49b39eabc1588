/*
 * Tests run the Barcode component as a caller would. Draw turns module strings into bitmaps, Read
 * sets the type and check option and calls Process, and the decoded rows are read back from the
 * ListView that SetListView fills, where Value and Status take subitems 1 and 2. The two theories
 * take one symbol per case from Symbols and SymbolsOfTheMendedSlips. The facts cover loading files
 * and regions, threads, marking and scaling, Brightness, Despeckle and the demo text. Each test
 * builds its own Barcode and images.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using VALTALIO;
using Xunit;

namespace VALTALIO.Tests
{
	public class BarcodeTests
	{
		// Module patterns of the test symbols: '1' black, '0' white.
		const string Star39 = "100101101101", A39 = "110101001011", B39 = "101101001011", L39 = "101101010011", Plus39 = "100101001001", H39 = "110101001101";
		/// <summary>
		/// Each Code 128 character is 11 modules and the stop is 13, so the cases below append
		/// 11-character groups between a start and Stop128.
		/// </summary>
		const string StartA = "11010000100", StartB = "11010010000", StartC = "11010011100", Stop128 = "1100011101011";
		/// <summary>
		/// Code 93 characters are 9 modules each, the same length as Star93, so the Code 93 cases
		/// append 9-character groups.
		/// </summary>
		const string Star93 = "101011110";
		const string Ean4006381333931 = "10100011010100111010111101111010001001011001101010100001010000101000010111010010000101100110101";

		/// <summary>
		/// A single white module separates the characters. L is the Code 39 check for AB: A (10)
		/// plus B (11) is 21, which is L. The whole symbol is 5 × 12 + 4 = 64 modules.
		/// </summary>
		static readonly string Code39AB = string.Join("0", Star39, A39, B39, L39, Star39);

		/// <summary>
		/// Draws the patterns side by side, 2 pixels a module and 40 high, each with a quiet zone
		/// of 20 modules.
		/// </summary>
		static Bitmap Draw(Color pColor, params string[] pPatterns)
		{
			// Draw starts with 40 pixels for the left quiet zone of 20 two-pixel modules. Each
			// pattern adds 2 pixels a module plus 40 for the gap after it. Code39AB gives 40 + 128
			// + 40 = 208 pixels, and two copies give 376.
			int lWidth = 40;
			foreach (string lPattern in pPatterns)
			{
				lWidth += lPattern.Length * 2 + 40;
			}
			// The height is 60 and the bars fill y 10 to 49, leaving 10 white rows above and below
			// each bar.
			Bitmap lBitmap = new Bitmap(lWidth, 60);
			using (Graphics lGraphics = Graphics.FromImage(lBitmap))
			using (Brush lBrush = new SolidBrush(pColor))
			{
				lGraphics.Clear(Color.White);
				int lX = 40;
				foreach (string lPattern in pPatterns)
				{
					foreach (char lModule in lPattern)
					{
						if (lModule == '1')
						{
							// Adjacent '1' modules are drawn touching, so they merge into one
							// wider component, which is how the scan sees a wide bar.
							lGraphics.FillRectangle(lBrush, lX, 10, 2, 40);
						}
						lX += 2;
					}
					// This 40-pixel gap ends a row in Segment.Joins, which accepts a space of at
					// most 7 times the narrowest bar: 7 × 2 = 14 pixels. Symbols drawn side by
					// side therefore become separate rows.
					lX += 40;
				}
			}
			return lBitmap;
		}

		static Bitmap Draw(params string[] pPatterns)
		{
			return Draw(Color.Black, pPatterns);
		}

		/// <summary>
		/// Processes the image as a caller does and returns the rows the demo shows.
		/// </summary>
		static ListView Read(Barcode pBarcode, Barcode.BarcodeTypes pType = Barcode.BarcodeTypes.Code39, Barcode.CheckSums pCheckSum = Barcode.CheckSums.Yes)
		{
			pBarcode.BarcodeType = pType;
			pBarcode.CheckSum = pCheckSum;
			pBarcode.Process();
			ListView lList = new ListView();
			pBarcode.SetListView(lList);
			return lList;
		}

		static ListView Read(Bitmap pImage, Barcode.BarcodeTypes pType = Barcode.BarcodeTypes.Code39, Barcode.CheckSums pCheckSum = Barcode.CheckSums.Yes)
		{
			return Read(new Barcode { BitmapImage = pImage }, pType, pCheckSum);
		}

		/// <summary>
		/// The subitems follow DBG.SetListViewHeaders3: subitem 1 is the barcode and subitem 2 the
		/// status. The theories take an empty status to mean the check passed.
		/// </summary>
		static string Value(ListView pList, int pRow = 0)
		{
			return pList.Items[pRow].SubItems[1].Text;
		}

		static string Status(ListView pList, int pRow = 0)
		{
			return pList.Items[pRow].SubItems[2].Text;
		}

		public static IEnumerable<object[]> Symbols()
		{
			// Type, modules, value read, and whether the check character is right.
			yield return new object[] { Barcode.BarcodeTypes.Code39, Code39AB, "AB", true };
			// This is Code39AB with A where the check L should be, so the value still reads AB but
			// the check fails.
			yield return new object[] { Barcode.BarcodeTypes.Code39, string.Join("0", Star39, A39, B39, A39, Star39), "AB", false };
			// "+A+B" with check character H reads as lower case.
			yield return new object[] { Barcode.BarcodeTypes.Code39Extended, string.Join("0", Star39, Plus39, A39, Plus39, B39, H39, Star39), "ab", true };
			// Start C, 12, 34, check 82: the start character switches from the default set A.
			yield return new object[] { Barcode.BarcodeTypes.Code128, StartC + "10110011100" + "10001011000" + "10010011110" + Stop128, "1234", true };
			// Start A, 'A', 'B', check 101.
			yield return new object[] { Barcode.BarcodeTypes.Code128A, StartA + "10100011000" + "10001011000" + "11101011110" + Stop128, "AB", true };
			// Start B, 'A', 'b', check 63; then with check 0.
			yield return new object[] { Barcode.BarcodeTypes.Code128B, StartB + "10100011000" + "10010000110" + "10100110000" + Stop128, "Ab", true };
			yield return new object[] { Barcode.BarcodeTypes.Code128B, StartB + "10100011000" + "10010000110" + "11011001100" + Stop128, "Ab", false };
			yield return new object[] { Barcode.BarcodeTypes.Code128C, StartC + "10110011100" + "10001011000" + "10010011110" + Stop128, "1234", true };
			// Standard 2 of 5 "12" with check digit 3; then with 4.
			yield return new object[] { Barcode.BarcodeTypes.Standard2of5, "1110111010111010101011101011101010111011101110101010111010111", "12", true };
			yield return new object[] { Barcode.BarcodeTypes.Standard2of5, "1110111010111010101011101011101010111010101110101110111010111", "12", false };
			// Interleaved 2 of 5 "123" with check digit 6; then with 4.
			yield return new object[] { Barcode.BarcodeTypes.Interleaved2of5, "101011101000101011100011101110001000101011101", "123", true };
			yield return new object[] { Barcode.BarcodeTypes.Interleaved2of5, "101011101000101011100011101110100010100011101", "123", false };
			// Code 93 "AB" with C = V and K = -, then the termination bar; then with C = W.
			yield return new object[] { Barcode.BarcodeTypes.Code93, Star93 + "110101000" + "110100100" + "110011010" + "100101110" + Star93 + "1", "AB", true };
			yield return new object[] { Barcode.BarcodeTypes.Code93, Star93 + "110101000" + "110100100" + "101101100" + "100101110" + Star93 + "1", "AB", false };
			// Codabar A12B.
			yield return new object[] { Barcode.BarcodeTypes.Codabar, string.Join("0", "1011001001", "101011001", "101001011", "1001001011"), "A12B", true };
			// EAN-13 4006381333931 reads without its check digit; then with check digit 2, which the
			// status names before the expected 1.
			yield return new object[] { Barcode.BarcodeTypes.EAN_13, Ean4006381333931, "400638133393", true };
			// Only this case gives a fifth element, which fills the optional pStatus of the
			// theory.
			yield return new object[] { Barcode.BarcodeTypes.EAN_13, "10100011010100111010111101111010001001011001101010100001010000101000010111010010000101101100101", "400638133393", false, "Invalid Checksum value 2. Expected 1" };
			// UPC-A 036000291452 reads without its system and check digits.
			yield return new object[] { Barcode.BarcodeTypes.UPC_A, "10100011010111101010111100011010001101000110101010110110011101001100110101110010011101101100101", "03600029145", true };
		}

		/// <summary>
		/// Each symbol must give exactly one row with the expected value. The status must be empty
		/// exactly when the check character is right, and must equal pStatus when one is given.
		/// </summary>
		[Theory]
		[MemberData(nameof(Symbols))]
		public void EachTypeDecodesItsSymbolAndChecksIt(Barcode.BarcodeTypes pType, string pModules, string pValue, bool pGoodCheck, string pStatus = null)
		{
			ListView lList = Read(Draw(pModules), pType);

			Assert.Equal(1, lList.Items.Count);
			Assert.Equal(pValue, Value(lList));
			Assert.Equal(pGoodCheck, Status(lList) == "");
			if (pStatus != null)
			{
				Assert.Equal(pStatus, Status(lList));
			}
		}

		public static IEnumerable<object[]> SymbolsOfTheMendedSlips()
		{
			// Code 128 set C keeps the leading zero of 05: start C, 12, 34, 05, check 97.
			yield return new object[] { Barcode.BarcodeTypes.Code128C, StartC + "10110011100" + "10001011000" + "10001001100" + "11110101000" + Stop128, "123405" };
			// Set A values 7, 15, 32, 60 and 95, check 24.
			yield return new object[] { Barcode.BarcodeTypes.Code128A, StartA + "10011000100" + "10111001100" + "11000110110" + "11101111010" + "10111101000" + "11101001100" + Stop128, "'/@\\" + (char) 31 };
			// Set B value 64, check 65.
			yield return new object[] { Barcode.BarcodeTypes.Code128B, StartB + "10100001100" + "10010110000" + Stop128, "`" };
			// Codabar A+B.
			yield return new object[] { Barcode.BarcodeTypes.Codabar, string.Join("0", "1011001001", "1011011011", "1001001011"), "A+B" };
			// EAN-13 4006381333900 and UPC-A 036000291490: check digit 0.
			yield return new object[] { Barcode.BarcodeTypes.EAN_13, "10100011010100111010111101111010001001011001101010100001010000101000010111010011100101110010101", "400638133390" };
			yield return new object[] { Barcode.BarcodeTypes.UPC_A, "10100011010111101010111100011010001101000110101010110110011101001100110101110011101001110010101", "03600029149" };
			// Unchecked, the check symbols of Code 128 (63) and Code 93 (C and K) stay out of the value.
			yield return new object[] { Barcode.BarcodeTypes.Code128B, StartB + "10100011000" + "10010000110" + "10100110000" + Stop128, "Ab", Barcode.CheckSums.No };
			yield return new object[] { Barcode.BarcodeTypes.Code93, Star93 + "110101000" + "110100100" + "110011010" + "100101110" + Star93 + "1", "AB", Barcode.CheckSums.No };
		}

		[Theory]
		[MemberData(nameof(SymbolsOfTheMendedSlips))]
		public void TablesAndChecksReadGoodSymbolsRight(Barcode.BarcodeTypes pType, string pModules, string pValue, Barcode.CheckSums pCheckSum = Barcode.CheckSums.Yes)
		{
			// These symbols are all well formed, so the status must stay empty whether or not the
			// check is asked for.
			ListView lList = Read(Draw(pModules), pType, pCheckSum);

			Assert.Equal(pValue, Value(lList));
			Assert.Equal("", Status(lList));
		}

		[Fact]
		public void AFileIsReadWithARowForEachSymbolAndARegionKeepsOne()
		{
			// The file name in the temp folder is fixed, so each run overwrites the file of the
			// last one.
			string lFile = Path.Combine(Path.GetTempPath(), "BarcodeTests.tif");
			Draw(Code39AB, Code39AB).Save(lFile, System.Drawing.Imaging.ImageFormat.Tiff);
			Barcode lBarcode = new Barcode { BitmapImageFile = lFile };
			ListView lList = Read(lBarcode);
			// Two symbols side by side give two rows. The second row also reads AB.
			Assert.Equal(2, lList.Items.Count);
			Assert.Equal("AB", Value(lList, 1));

			// A region ending at x 200 takes the first symbol, which spans pixels 40 to 167. The
			// second symbol starts at 208, so it is left out and one row remains.
			lBarcode.SetRegion(0, 0, 200, 60);
			lList = Read(lBarcode);
			Assert.Equal(1, lList.Items.Count);
			Assert.Equal("AB", Value(lList));

			// An image drawn in memory has no resolution of its own under Mono.
			lBarcode = new Barcode { BitmapImage = Draw(Code39AB, Code39AB) };
			lBarcode.SetRegion(0, 0, 200, 60);
			lList = Read(lBarcode);
			Assert.Equal(1, lList.Items.Count);
			Assert.Equal("AB", Value(lList));

			// The test expects this region to be refused with FI_LoadException on the same
			// 376-pixel image where 0, 0, 200, 60 was accepted.
			Assert.Throws<Errors.FI_LoadException>(() => lBarcode.SetRegion(150, 0, 300, 60));
		}

		[Fact]
		public void AThreadGivesTheSameRowsAndAMissingImageIsReported()
		{
			Barcode lBarcode = new Barcode { BitmapImage = Draw(Code39AB), CheckSum = Barcode.CheckSums.Yes };
			// Join waits for the thread to finish, so Progress, ThreadError and the rows are read
			// only after processing ends.
			lBarcode.Process_Start().Join();
			Assert.Equal(100, lBarcode.Progress);
			Assert.False(lBarcode.ThreadError);
			ListView lList = new ListView();
			lBarcode.SetListView(lList);
			Assert.Equal("AB", Value(lList));

			// With no image, the thread reports the failure through ThreadError. A direct Process
			// call throws instead.
			lBarcode = new Barcode();
			lBarcode.Process_Start().Join();
			Assert.True(lBarcode.ThreadError);
			Assert.Throws<Errors.FI_Exception>(() => lBarcode.Process());
		}

		[Fact]
		public void ImagesAreMarkedScaledAndShown()
		{
			Barcode lBarcode = new Barcode { BitmapImage = Draw(Code39AB, Code39AB) };
			ListView lList = Read(lBarcode);
			// SetSampleColor reads the box from the row's X, Y, height and width. Pixel (40, 10)
			// is the top-left of the first bar of the first symbol, so it turns dark red.
			Bitmap lMarked = lBarcode.SetSampleColor(lList.Items[0]);
			Assert.Equal(Color.DarkRed.ToArgb(), lMarked.GetPixel(40, 10).ToArgb());
			// Width − 42 = 334 lies in the last bar of the second symbol (pixels 334 and 335).
			// That symbol is outside the marked box, so it stays black.
			Assert.Equal(Color.Black.ToArgb(), lMarked.GetPixel(lMarked.Width - 42, 49).ToArgb());

			// A 200 × 100 bitmap fitted to 100 × 100 takes the scale min(0.5, 1) = 0.5, which
			// gives 100 × 50.
			Bitmap lScaled = lBarcode.ScaleImage(new Bitmap(200, 100), 100, 100);
			Assert.Equal(new Size(100, 50), lScaled.Size);
			Assert.Null(lBarcode.ScaleImage(null, 100, 100));
			// A zero box gives a scale of 0, and Math.Max lifts that to a 1 × 1 bitmap rather than
			// null.
			Assert.NotNull(lBarcode.ScaleImage(lScaled, 0, 0));

			PictureBox lPictureBox = new PictureBox();
			lBarcode.ExtendedPictureBox = lPictureBox;
			Bitmap lImage = Draw(Code39AB);
			// Render keeps the very Bitmap it is given, so the picture box shows the same
			// instance. After this, the test expects Process to find the one symbol of lImage, not
			// the two of the earlier image.
			lBarcode.LoadPictureBox(lImage);
			Assert.Same(lImage, lPictureBox.Image);
			Assert.Equal(1, Read(lBarcode).Items.Count);
		}

		[Fact]
		public void BrightnessDecidesWhatIsBlackAndDespeckleDropsSpecks()
		{
			// Gray 110 has a brightness of 110 / 255 ≈ 0.43, which is below the default 0.5, so it
			// still scans as black.
			Barcode lBarcode = new Barcode { BitmapImage = Draw(Color.FromArgb(110, 110, 110), Code39AB) };
			Assert.Equal("AB", Value(Read(lBarcode)));
			// With a threshold of 3 every pixel counts as black, white included. The image becomes
			// a single 208 × 60 component that is not bar-shaped, so no row is found.
			lBarcode.Brightness = 3;
			Assert.Equal(0, Read(lBarcode).Items.Count);

			Bitmap lImage = Draw(Code39AB);
			// This draws a 1 × 3 speck at x 34 with its top level with the bars. It is at least
			// twice as tall as wide, so it counts as a bar. Its 5-pixel space to the first bar at
			// x 40 is within 7 × 1, so the speck joins the front of the row and spoils the decode.
			for (int y = 10; y < 13; y++)
			{
				lImage.SetPixel(34, y, Color.Black);
			}
			lBarcode = new Barcode { BitmapImage = lImage };
			Assert.NotEqual("AB", Value(Read(lBarcode)));
			// The speck has 3 pixels, and 3 < 4, so FindBars drops it and the symbol reads AB
			// again.
			lBarcode.Despeckle = 4;
			Assert.Equal("AB", Value(Read(lBarcode)));
		}

		[Fact]
		public void TheDemoGivesItsMessageForTheText()
		{
			Barcode lBarcode = new Barcode { BitmapImage = Draw(Code39AB) };
			Read(lBarcode);
			// AutoScaleImage never reports a registration, so the test expects both Text and
			// Results to give DemoMessage rather than the decoded value.
			Assert.Equal(lBarcode.DemoMessage, lBarcode.Text);
			Assert.Equal(new[] { lBarcode.DemoMessage }, lBarcode.Results);
		}
	}
}
