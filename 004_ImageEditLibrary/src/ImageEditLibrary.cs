/*
 * Adjusts System.Drawing images pixel by pixel and returns an edited copy rather than changing the
 * input. Each editing method copies the source into a new Bitmap and locks it as 24-bit pixels
 * stored blue, green, red. A pointer then walks each row and skips the padding at the end of the
 * row, and results are written back in place. Brightness and contrast use a 256×256 byte table
 * that SetParameters builds in static fields, and ApplyLookupTable or EditImage reads it
 * afterwards. Saturation scales each channel's distance from a luminance value, and hue is shifted
 * by converting to a hue/saturation/value triple and back. Exceptions are caught and returned as
 * null.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ImageEditLibrary
{
	public class ImageEditLibrary
	{
		/// <summary>
		/// These statics carry state from SetParameters into the pixel pass, so each call must set
		/// them before applying the table.
		/// </summary>
		private static int contrastDivisor;
		
		/// <summary>
		/// Together with contrastDivisor this forms the ratio applied to a pixel's distance from
		/// 127. For example, contrast -50 gives 50/100 and contrast 50 gives 100/50. Contrast 100
		/// gives a divisor of 0, which selects threshold mode.
		/// </summary>
		private static int contrastFactor;
		
		/// <summary>
		/// The table is indexed as gray*256 + channel value. In threshold mode only the first 256
		/// entries are used, indexed by gray alone.
		/// </summary>
		private static byte[] lookupTable;

        /// <summary>
        /// Changes the saturation of the image
        /// </summary>
		public static System.Drawing.Bitmap ChangeSaturation(System.Drawing.Bitmap srcImage, int value)
		{
			// Because the hue shift is 0, HSLToRGB is skipped and only the saturated RGB values
			// are written.
			return ChangeHueAndSaturation(srcImage, value, 0);
		}
		
		public unsafe static System.Drawing.Bitmap ChangeHueAndSaturation(System.Drawing.Image srcImage, int SaturationValue, int hueValue)
		{
			try {
				System.Drawing.Bitmap bitmap = new Bitmap(srcImage);
				int srcR;
				int srcG;
				int srcB;
				System.Drawing.Imaging.BitmapData srcData = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				// These are the padding bytes after each row's pixels. For example, width 5 uses
				// 15 bytes, so a stride of 16 leaves an offset of 1.
				int iOffset = srcData.Stride - srcData.Width * 3;
				int curLightness;
				int y;
				int x;
				int iHue = 0;
				
				int iSat = 0;
				int iLig = 0;
				// Converts the percentage to 10-bit fixed point: 100 gives 1024 (no change), 50
				// gives 512, and 0 gives pure gray.
				double saturationScale = SaturationValue * 1024d / 100d;
				srcB = 0;
				srcG = 0;
				srcR = 0;
				curLightness = 0;
				unsafe
				{
					byte* b = (byte*)srcData.Scan0;
					for (y = 0; y < srcData.Height; y++) {
						for (x = 0; x < srcData.Width; x++) {
							srcB = *b;
							srcG = *(b + 1);
							srcR = *(b + 2);
							curLightness = Luminance(srcR, srcG, srcB);
							// The shift binds after the addition, so the whole sum is divided by
							// 1024. With lightness 100, R 200 and scale 512, the sum is 102400 +
							// 51200 = 153600, and 153600 >> 10 = 150.
							srcR = CheckRange(curLightness * 1024 + (srcR - curLightness) * (int)saturationScale >> 10);
							srcG = CheckRange(curLightness * 1024 + (srcG - curLightness) * (int)saturationScale >> 10);
							srcB = CheckRange(curLightness * 1024 + (srcB - curLightness) * (int)saturationScale >> 10);
							RGBMaxMinToHSL(srcR, srcG, srcB, ref iHue, ref iSat, ref iLig);
							// The hue is wrapped once, which is enough for shifts within ±360. A
							// result of exactly 360 is left alone, and HSLToRGB's modulo maps it
							// to 0.
							iHue += hueValue;
							if (iHue < 0) {
								iHue += 360;
							} else {
							if (iHue > 360) {
								iHue -= 360;
							}
							}
							// With no hue shift, the float round trip is skipped so that its
							// truncation does not alter the saturated values.
							if (hueValue != 0) {
								HSLToRGB(iHue, iSat, iLig, ref srcR, ref srcG, ref srcB);
							}
							*b = (byte)srcB;
							*(b + 1) = (byte)srcG;
							*(b + 2) = (byte)srcR;
							b += 3;
						}
						b += iOffset;
					}
				}
				// Unlocking commits the pointer writes to the bitmap before it is returned.
				bitmap.UnlockBits(srcData);
				return bitmap;
			} catch (Exception ex) {
				return null;
			}
		}
		
		/// <summary>
		/// Turns contrast into a factor/divisor pair and fills the lookup table. Negative contrast
		/// lowers the slope to (contrast+100)/100, positive contrast raises it to
		/// 100/(100-contrast), and 0 gives the identity 1/1.
		/// </summary>
		private static void SetParameters(int contrast, int brightness)
		{
			if (contrast < 0) {
				contrastFactor = contrast + 100;
				contrastDivisor = 100;
			} else {
				if (contrast > 0) {
					contrastFactor = 100;
					contrastDivisor = 100 - contrast;
				} else {
					contrastFactor = 1;
					contrastDivisor = 1;
				}
			}
			// The table is allocated only once and is reused by later calls.
			if (lookupTable == null) {
				lookupTable = new byte[65536];
			}
			// The divisor is 0 only when contrast is 100. Gray plus brightness is then thresholded
			// at 128, so with brightness 10 any gray of 118 or more maps to 255.
			if (contrastDivisor == 0) {
				for (int i = 0; i <= 255; i++) {
					if (i + brightness < 128) {
						lookupTable[i] = 0;
					} else {
						lookupTable[i] = 255;
					}
				}
			} else {
				// This branch is reached only for negative contrast, and brightness is added after
				// scaling.
				if (contrastDivisor == 100) {
					int nContVal = 0;
					int offset = 0;
					for (int l = 0; l <= 255; l++) {
						// Row l is the pixel's gray, and each channel is shifted by the same
						// amount so that the differences between channels are kept. For contrast
						// -50 and l = 227: 100*50/100 + 127 - 227 = -50.
						nContVal = (l - 127) * contrastFactor / contrastDivisor + 127 - l + brightness;
						for (int m = 0; m <= 255; m++) {
							offset = l * 256 + m;
							lookupTable[offset] = CheckRange(m + nContVal);
						}
					}
				} else {
					int nContVal = 0;
					int offset = 0;
					for (int n = 0; n <= 255; n++) {
						// Used for zero or positive contrast, where brightness is added before
						// scaling and so is amplified. For contrast 20 and brightness 10 with n =
						// 127: 10*100/80 = 12 in integer division. At contrast 0 the shift is
						// simply the brightness.
						nContVal = (n - 127 + brightness) * contrastFactor / contrastDivisor + 127 - n;
							for (int o = 0; o <= 255; o++) {
								offset = n * 256 + o;
								lookupTable[offset] = CheckRange(o + nContVal);
							}
					}
				}
			}
		}

        /// <summary>
        /// Check the range for bytes(0-255)
        /// </summary>
		private static byte CheckRange(int value)
		{
			// Clamps any int to 0..255, so out-of-range arithmetic saturates instead of wrapping
			// when cast.
			if (value < 0) {
				return 0;
			}
			if (value > 255) {
				return 255;
			}
			return (byte)value;
		}
		
		public static Bitmap ChangeContrast(Image srcImage, int value)
		{
			try {
				SetParameters(value, 0);
				return ApplyLookupTable(srcImage);
			} catch (Exception ex) {
				return null;
			}
		}
		
		/// <summary>
		/// Zero contrast yields factor and divisor 1, so the table just adds the brightness to
		/// every channel and clamps the result.
		/// </summary>
		public static Bitmap ChangeBrightness(Image srcImage, int value)
		{
			try {
				SetParameters(0, value);
				return ApplyLookupTable(srcImage);
			} catch (Exception ex) {
				return null;
			}
		}
		
		public static Bitmap ChangeBrightnessAndContrast(Image srcImage, int brightness, int contrast)
		{
			try {
				SetParameters(contrast, brightness);
				return ApplyLookupTable(srcImage);
			} catch (Exception ex) {
				return null;
			}
		}

        /// <summary>
        /// Applies the brightness and contrast lookup table to the image
        /// </summary>
		private unsafe static Bitmap ApplyLookupTable(Image srcImage)
		{
			try {
				System.Drawing.Bitmap bitmap = new Bitmap(srcImage);
				int srcR;
				int srcG;
				int srcB;
				System.Drawing.Imaging.BitmapData srcData = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				int iOffset = srcData.Stride - srcData.Width * 3;
				srcB = 0;
				srcG = 0;
				srcR = 0;
				unsafe
				{
					byte* b = (byte*)srcData.Scan0;
					int grayVal;
					int offset;
					System.Drawing.Color clr;
					for (int i = 0; i < srcData.Height; i++) {
						for (int j = 0; j < srcData.Width; j++) {
							srcB = *b;
							srcG = *(b + 1);
							srcR = *(b + 2);
							if (contrastDivisor == 0) {
								// The weights add up to 65536, so the shift by 16 gives a weighted
								// average in 0..255; pure white stays 255.
								grayVal = (byte)(7471 * srcB + 38470 * srcG + 19595 * srcR >> 16);
								offset = lookupTable[grayVal];
								// Offset is copied into the R, G and B bytes, so every pixel
								// becomes pure black or pure white.
								clr = Color.FromArgb((int)((srcR << 16 | srcG << 8 | srcB) & 4278190080L) | offset | offset << 8 | offset << 16);
								*b = clr.B;
								*(b + 1) = clr.G;
								*(b + 2) = clr.R;
							} else {
								// The gray value selects the table row, and each channel then
								// indexes its own column within that row.
								grayVal = (byte)(7471 * srcB + 38470 * srcG + 19595 * srcR >> 16);
								*b = lookupTable[grayVal * 256 + srcB];
								*(b + 1) = lookupTable[grayVal * 256 + srcG];
								*(b + 2) = lookupTable[grayVal * 256 + srcR];
							}
							b += 3;
						}
						b += iOffset;
					}
				}
				bitmap.UnlockBits(srcData);
				// The table is zeroed after each pass, so it must be rebuilt by SetParameters before
				// the next use. Every public entry point does this.
				Array.Clear(lookupTable, 0, lookupTable.Length);
				return bitmap;
			} catch (Exception ex) {
				return null;
			}
		}
		
		private static byte Luminance(int srcR, int srcG, int srcB)
		{
			// This matches the gray formula used for the lookup table, so saturation pivots around
			// the same brightness measure.
			return (byte)(7471 * srcB + 38470 * srcG + 19595 * srcR >> 16);
		}

        /// <summary>
        /// RGB to HSL
        /// </summary>
		private static void RGBMaxMinToHSL(int srcR, int srcG, int srcB, ref int iHue, ref int iSat, ref int iLig)
		{
			double R;
			double G;
			double B;
			double fHue = 0;
			double fSat = 0;
			double fLum = 0;
			R = srcR / 255d;
			G = srcG / 255d;
			B = srcB / 255d;
			double MinVal = Math.Min(Math.Min(R, G), B);
			double MaxVal = Math.Max(Math.Max(R, G), B);
			// Lightness here is the largest channel, and saturation below is range divided by max;
			// this is the value and saturation of HSV.
			fLum = MaxVal;
			double Dis = MaxVal - MinVal;
			// Black or any gray has no defined hue, so hue and saturation are both set to 0.
			if (MaxVal == 0 || Dis == 0) {
				fSat = 0;
				fHue = 0;
			} else {
				fSat = Dis / MaxVal;
				// The sector is chosen by the largest channel: red gives about -1..1, green 1..3
				// and blue 3..5. Multiplying by 60 turns these into degrees.
				if (R == MaxVal) {
					fHue = (G - B) / Dis;
				} else {
					if (G == MaxVal) {
						fHue = 2 + (B - R) / Dis;
					} else {
						fHue = 4 + (R - G) / Dis;
					}
				}
			}
			fHue =fHue*60;
			// A negative result only occurs when red is largest and blue exceeds green.
			if (fHue < 0) {
				fHue += 360;
			}
			// Values are truncated to whole degrees and percents. For example, (255,128,0) gives
			// hue 30, saturation 100 and lightness 100.
			iHue = (int)fHue;
			iSat = (int)(fSat * 100);
			iLig = (int)(fLum * 100);
		}

        /// <summary>
        /// HSL to RGB
        /// </summary>
		private static void HSLToRGB(int h, int s, int l, ref int r, ref int g, ref int b)
		{
			double fR;
			double fG;
			double fB;
			fR = 0;
			fG = 0;
			fB = 0;
			double H = h % 360;
			double S = s / 100d;
			double L = l / 100d;
			if (S == 0) {
				fR = L;
				fG = L;
				fB = L;
			} else {
				double f;
				double p;
				double q;
				double t;
				int I;
				double k = H / 60;
				I = (int)Math.Floor(k);
				f = k - I;
				// p, q and t are the low, falling and rising channel levels for the sector.
				p = L * (1 - S);
				q = L * (1 - S * f);
				t = L * (1 - S * (1 - f));
				// For h 30, s 100, l 100: k = 0.5, I = 0, f = 0.5, p = 0 and t = 0.5, which gives
				// RGB (255,127,0).
				switch (I) {
					case 0:
					{
						fR = L;
						fG = t;
						fB = p;
						break;
					}

					case 1:
					{
						fR = q;
						fG = L;
						fB = p;
						break;
					}

					case 2:
					{
						fR = p;
						fG = L;
						fB = t;
						break;
					}

					case 3:
					{
						fR = p;
						fG = q;
						fB = L;
						break;
					}

					case 4:
					{
						fR = t;
						fG = p;
						fB = L;
						break;
					}

					case 5:
					{
						fR = L;
						fG = p;
						fB = q;
						break;
					}
				}
			}
			// Truncation here and in RGBMaxMinToHSL can lower a channel by one on a round trip:
			// the 128 in the example above came back as 127.
			r = (int)(fR * 255);
			g = (int)(fG * 255);
			b = (int)(fB * 255);
		}

        /// <summary>
        /// Change the brightness, contrast, Hue, Saturation of the image
        /// </summary>
		public unsafe static System.Drawing.Bitmap EditImage(Image srcImage, int brightness, int contrast, int hueValue, int saturationValue)
		{
            try
            {
                SetParameters(contrast, brightness);
                try
                {
                    // This check runs after SetParameters, so the table is already built even when
                    // the method returns here.
                    if (srcImage == null)
                    {
                        return null;
                    }
                    System.Drawing.Bitmap bitmap = new Bitmap(srcImage);
                    int srcR;
                    int srcG;
                    int srcB;
                    System.Drawing.Imaging.BitmapData srcData = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                    int iOffset = srcData.Stride - srcData.Width * 3;
                    unsafe
                    {
                        byte* scan0 = (byte*)srcData.Scan0;
                        int grayVal;
                        int offset;
                        Color clr;
                        int iHue = 0;
                        int iLig = 0;
                        int iSat = 0;
                        // Values above 100 are amplified threefold, so 150 becomes 250, a scale of
                        // 2560.
                        if (saturationValue > 100)
                        {
                            saturationValue = (saturationValue - 100) * 3 + 100;
                        }
                        double saturationScale = saturationValue * 1024d / 100d;
                        int curLightness;
                        int y;
                        int x;
                        for (y = 0; y < srcData.Height; y++)
                        {
                            for (x = 0; x < srcData.Width; x++)
                            {
                                srcB = *scan0;
                                srcG = *(scan0 + 1);
                                srcR = *(scan0 + 2);
                                curLightness = Luminance(srcR, srcG, srcB);
                                srcR = CheckRange(curLightness * 1024 + (srcR - curLightness) * (int)saturationScale >> 10);
                                srcG = CheckRange(curLightness * 1024 + (srcG - curLightness) * (int)saturationScale >> 10);
                                srcB = CheckRange(curLightness * 1024 + (srcB - curLightness) * (int)saturationScale >> 10);
                                RGBMaxMinToHSL(srcR, srcG, srcB, ref iHue, ref iSat, ref iLig);
                                iHue += hueValue;
                                if (iHue < 0)
                                {
                                    iHue += 360;
                                }
                                else if (iHue > 360)
                                {
                                    iHue -= 360;
                                }
                                // Unlike ChangeHueAndSaturation, this always runs the round trip,
                                // so truncation applies even when the hue shift is 0.
                                HSLToRGB(iHue, iSat, iLig, ref srcR, ref srcG, ref srcB);
                                // The table is applied after the colour changes, so contrast works
                                // on the already-saturated and hue-shifted colour.
                                if (contrastDivisor == 0)
                                {
                                    grayVal = (byte)(7471 * srcB + 38470 * srcG + 19595 * srcR >> 16);
                                    offset = lookupTable[grayVal];
                                    clr = Color.FromArgb((int)((srcR << 16 | srcG << 8 | srcB) & 4278190080L) | offset | offset << 8 | offset << 16);
                                    srcB = clr.B;
                                    srcG = clr.G;
                                    srcR = clr.R;
                                }
                                else
                                {
                                    grayVal = (byte)(7471 * srcB + 38470 * srcG + 19595 * srcR >> 16);
                                    srcB = lookupTable[grayVal * 256 + srcB];
                                    srcG = lookupTable[grayVal * 256 + srcG];
                                    srcR = lookupTable[grayVal * 256 + srcR];
                                }
                                *scan0 = CheckRange(srcB);
                                *(scan0 + 1) = CheckRange(srcG);
                                *(scan0 + 2) = CheckRange(srcR);
                                scan0 += 3;
                            }
                            scan0 += iOffset;
                        }
                    }
                    bitmap.UnlockBits(srcData);
                    // The table is cleared here just as in ApplyLookupTable, so the next call must
                    // rebuild it first.
                    Array.Clear(lookupTable, 0, lookupTable.Length);
                    return bitmap;
                }
                catch (Exception ex)
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                // The outer catch also covers failures inside SetParameters.
                return null;
            }
		}
		
		/// <summary>
		/// The rotation or flip is applied to a copy, so the caller's image is left unchanged.
		/// </summary>
		public static Bitmap Flip(Image srcImage, RotateFlipType rotateType)
		{
			try {
				System.Drawing.Bitmap bitmap = new Bitmap(srcImage);
				bitmap.RotateFlip(rotateType);
				return bitmap;
			} catch (Exception ex) {
				return null;
			}
		}
	}
}
