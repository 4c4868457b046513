/*
 * Exercises the static mdlData conversions as round trips: text to tag-coded data and back, text
 * to ASCII bytes, bytes to hex and back, and a sequential struct to its marshalled bytes and back,
 * plus the e-mail check. Each test builds a fixed input, asserts on the encoded form where the
 * expected value is easy to work out by hand, then decodes and compares the result with the input.
 */
using System.Runtime.InteropServices;
using Xunit;

namespace WelviLin.Tests
{
    public class mdlDataTests
    {
        /// <summary>
        /// Sequential layout keeps Id first, so its little-endian bytes 42, 0, 0, 0 open the
        /// buffer; with default packing Count is followed by two bytes of padding before Value (4 +
        /// 2 + 2 + 8 = 16), which is why the length is checked against Marshal.SizeOf and not
        /// against a hand-made sum.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct Sample
        {
            public int Id;
            public short Count;
            public double Value;
        }

        [Fact]
        public void TextRoundTripsThroughDataWithAndWithoutSpaceCoding()
        {
            // Angle brackets, both quote kinds, a comma, CR LF and two URLs in one string test
            // several substitutions at once.
            string text = "<a href='http://x/'>\"b, c\"</a>\r\nhttps://y";
            string data = mdlData.TextToData(text);
            Assert.DoesNotContain("<", data);
            // Without the second argument spaces stay literal; with true they must disappear, as
            // the next block checks.
            Assert.Contains(" ", data);
            Assert.Equal(text, mdlData.DataToText(data));

            string coded = mdlData.TextToData(text, true);
            Assert.DoesNotContain(" ", coded);
            Assert.Equal(text, mdlData.DataToText(coded));
        }

        [Fact]
        public void SpacesAreCodedAfterTheOtherTags()
        {
            // The exact string fixes the order: the comma becomes a tag first, and the space after
            // it is then coded on its own as a separate tag.
            Assert.Equal("a|@COM@||@SPC@|b", mdlData.TextToData("a, b", true));
            Assert.Equal("a|@COM@| b", mdlData.TextToData("a, b"));
            Assert.Equal("x\r\ny", mdlData.DataToText("x|@RET@|y"));
        }

        [Fact]
        public void TextRoundTripsThroughBinaryAsAscii()
        {
            byte[] bytes = mdlData.TextToBinary("Hi!");
            Assert.Equal(new byte[] { 72, 105, 33 }, bytes);
            Assert.Equal("Hi!", mdlData.BinaryToText(bytes));
            // é lies outside ASCII, so it comes back as ?, and the byte form loses any character
            // above code 127.
            Assert.Equal("caf?", mdlData.BinaryToText(mdlData.TextToBinary("caf\u00e9")));
        }

        [Fact]
        public void BinaryRoundTripsThroughHex()
        {
            byte[] bytes = { 10, 255, 0, 7 };
            string hex = mdlData.BinaryToHex(ref bytes);
            // Two upper-case digits per byte, keeping leading zeros: 10 gives 0A, 255 gives FF, 0
            // gives 00 and 7 gives 07.
            Assert.Equal("0AFF0007", hex);
            Assert.Equal(bytes, mdlData.HexToBinary(ref hex));
        }

        [Fact]
        public void HexToBinaryTakesOddAndEmptyStrings()
        {
            string odd = "ABC";
            // AB gives 171, and the single trailing C is read as the one digit 12; it is neither
            // dropped nor an error.
            Assert.Equal(new byte[] { 171, 12 }, mdlData.HexToBinary(ref odd));
            string empty = "";
            Assert.Empty(mdlData.HexToBinary(ref empty));
            byte[] none = new byte[0];
            Assert.Equal("", mdlData.BinaryToHex(ref none));
        }

        [Fact]
        public void StructureRoundTripsThroughBinary()
        {
            Sample s = new Sample { Id = 42, Count = -3, Value = 2.5 };
            byte[] bytes = mdlData.ObjecttoBinary(s);
            Assert.Equal(Marshal.SizeOf(typeof(Sample)), bytes.Length);
            Assert.Equal(new byte[] { 42, 0, 0, 0 }, new[] { bytes[0], bytes[1], bytes[2], bytes[3] });
            Sample back = (Sample)mdlData.BinarytoObject(bytes, typeof(Sample));
            Assert.Equal(s, back);
        }

        [Fact]
        public void IsEmailAcceptsDomainsAndBracketedAddresses()
        {
            Assert.True(mdlData.IsEmail("john.doe@mail.example.com"));
            Assert.True(mdlData.IsEmail("me@[127.0.0.1]"));
            // A domain with no dot after the @ is rejected, and so is a final label as long as
            // toolong.
            Assert.False(mdlData.IsEmail("john.doe@example"));
            Assert.False(mdlData.IsEmail("not an address"));
            Assert.False(mdlData.IsEmail("a@b.toolong"));
        }
    }
}
