using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
namespace MLib
{
	


	public class Common
	{
		
		public static void inc(ref int lValue, int count=1)
		{
			// checked makes overflow throw instead of wrapping.
			lValue = checked(lValue + count);
		}
		public static void dec( ref int lValue, int count=1)
		{
			lValue = checked(lValue - count);
		}
		
		
		
        /// <summary>
		///	Extracts just the file name from the given path and file name/extension
		/// </summary>
		/// <param name="filename" type="System.String">
		///     <para>
		///         The input filename.
		///     </para>
		/// </param>
		public static string ExtractFilename(string filename)
			//Takes My.Application.Info.Location
			//and returns just "foo.exe"
		{
			// If the path has no backslash, LastIndexOf gives -1 and the whole string is returned;
			// a trailing backslash gives an empty string.
			return Strings.Right(filename, (filename.Length - filename.LastIndexOf("\\"))-1);
		}
		
		public static long shl(long lValue, long lNumberOfBitsToShift)
		{
			// Goes through double, so products beyond 2^53 lose precision before rounding; a
			// result outside the long range throws OverflowException.
			return checked((long)Math.Round(lValue * Math.Pow(2, lNumberOfBitsToShift)));
		}
		public static long shr(long lValue, long lNumberOfBitsToShift)
		{
			// Integer division truncates toward zero, so shr(-5, 1) is -2, not the -3 an
			// arithmetic shift gives.
			return lValue / checked((long)Math.Round(Math.Pow(2, lNumberOfBitsToShift)));
		}



		
		public enum vkpModes : int
		{
			ReadOnlyBox,
		}
		
		public static bool ValidateKeyPress(char KeyPress, vkpModes vkpMode = vkpModes.ReadOnlyBox)
		{
			switch (vkpMode)
			{
				case vkpModes.ReadOnlyBox:
					
					return true;
					
			}
			return false;
		}
		
		
		public static bool ValidateKeyDown(Keys KeyCode)
		{
			//will return when delete should be allowed
			return KeyCode == Keys.Delete;
		}
		
	}
	
}
