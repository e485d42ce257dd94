/*
 * Unit tests for the Common helpers, covering checked counters, filename extraction, shifts that
 * can overflow, and key checks for a read-only box.
 */
using System;
using System.Windows.Forms;
using Xunit;
namespace MLib.Tests
{
	public class CommonTests
	{
		[Fact]
		public void IncAndDecCountAndThrowOnOverflow()
		{
			int value = 5;
			Common.inc(ref value);
			Common.inc(ref value, 3);
			Common.dec(ref value, 2);
			// 5 plus 1 plus 3 minus 2 gives 7.
			Assert.Equal(7, value);
			value = int.MaxValue;
			Assert.Throws<OverflowException>(() => Common.inc(ref value));
			value = int.MinValue;
			Assert.Throws<OverflowException>(() => Common.dec(ref value));
		}

		[Fact]
		public void ExtractFilenameKeepsWhatFollowsTheLastBackslash()
		{
			Assert.Equal("foo.exe", Common.ExtractFilename(@"C:\Program Files\foo.exe"));
			Assert.Equal("foo.exe", Common.ExtractFilename("foo.exe"));
			// Nothing follows a trailing backslash, so the result is empty.
			Assert.Equal("", Common.ExtractFilename(@"C:\dir\"));
		}

		[Fact]
		public void ShlAndShrShiftThroughPowersOfTwo()
		{
			Assert.Equal(0x48000L, Common.shl(0x24000, 1));
			Assert.Equal(0x12000L, Common.shr(0x24000, 1));
			// This expects -2, not the -3 an arithmetic shift gives, so shr divides by two
			// rounding toward zero.
			Assert.Equal(-2L, Common.shr(-5, 1));
			Assert.Throws<OverflowException>(() => Common.shl(long.MaxValue, 1));
		}

		[Fact]
		public void ReadOnlyBoxTakesKeyPressesAndAllowsOnlyDelete()
		{
			Assert.True(Common.ValidateKeyPress('a'));
			Assert.True(Common.ValidateKeyDown(Keys.Delete));
			Assert.False(Common.ValidateKeyDown(Keys.A));
		}
	}
}
