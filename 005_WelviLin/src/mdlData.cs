/*
 * Converts data between forms: text and an escaped form in which markup-sensitive characters
 * become "|@XXX@|" tokens, strings and ASCII bytes, blittable structures and raw bytes, and bytes
 * and hex text; it also checks email syntax. The methods share no state, and each pair undoes the
 * other's work.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace WelviLin
{
    public static class mdlData
    {

        public static string DataToText(string sData)
        {
            try
            {
                sData = sData.Replace("|@LTN@|", "<");
                sData = sData.Replace("|@GTN@|", ">");
                sData = sData.Replace("|@COM@|", ",");
                sData = sData.Replace("|@NLN@|", "\r\n");
                sData = sData.Replace("|@RET@|", "\r\n");
                sData = sData.Replace("|@QUO@|", "\"");
                sData = sData.Replace("|@SQU@|", "'");
                sData = sData.Replace("|@HTT@|", "http://");
                sData = sData.Replace("|@HTS@|", "https://");
                sData = sData.Replace("|@SPC@|", " ");

                return sData;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static string TextToData(string sText, bool bCodeSpace = false)
        {
            try
            {
                // "<" and ">" go first; none of the later replacements touches the "|", "@" or
                // capitals that make up the tokens.
                sText = sText.Replace("<", "|@LTN@|");
                sText = sText.Replace(">", "|@GTN@|");
                sText = sText.Replace(",", "|@COM@|");
                sText = sText.Replace("\r\n", "|@NLN@|");
                sText = sText.Replace("\r\n", "|@RET@|");
                sText = sText.Replace("\"", "|@QUO@|");
                sText = sText.Replace("'", "|@SQU@|");
                sText = sText.Replace("http://", "|@HTT@|");
                sText = sText.Replace("https://", "|@HTS@|");
                if (bCodeSpace)
                {
                    sText = sText.Replace(" ", "|@SPC@|");
                }

                return sText;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// ASCIIEncoding writes one byte per character and turns characters above 127 into "?", so
        /// BinaryToText does not restore them.
        /// </summary>
        public static byte[] TextToBinary(string sData)
        {
            ASCIIEncoding enc = new ASCIIEncoding();

            return enc.GetBytes(sData);
        }


        public static string BinaryToText(byte[] bData)
        {
            ASCIIEncoding enc = new ASCIIEncoding();

            return enc.GetString(bData);
        }

        /// <summary>
        /// takes a structure and turns it into a byte array
        /// </summary>
        /// <param name="Obj">anything</param>
        /// <returns>byte array</returns>
        public static byte[] ObjecttoBinary(object Obj)
        {
            // Allocates an unmanaged buffer of the structure's marshaled size, marshals the
            // structure into it, copies those bytes into a managed array and then frees the
            // buffer.
            IntPtr p = Marshal.AllocHGlobal(Marshal.SizeOf(Obj));

            byte[] bObjTobinary = new byte[Marshal.SizeOf(Obj)];

            // False because the freshly allocated buffer holds no earlier structure to release.
            Marshal.StructureToPtr(Obj, p, false);

            Marshal.Copy(p, bObjTobinary, 0, Marshal.SizeOf(Obj));

            Marshal.FreeHGlobal(p);

            return bObjTobinary;
        }

        /// <summary>
        /// Takes a byte array and converts it to a structure
        /// </summary>
        /// <param name="ByteArray">the byte array to convert</param>
        /// <param name="ObjectType">The object type to determine how to return it</param>
        /// <returns>An object that contains the contents of the byte array in structure format</returns>
        public static object BinarytoObject(byte[] ByteArray, Type ObjectType)
        {
            // Pins the array so its address cannot move while PtrToStructure reads from it; the
            // array must hold at least the marshaled size of ObjectType.
            GCHandle gc = GCHandle.Alloc(ByteArray, GCHandleType.Pinned);

            object oBinarytoObject = Marshal.PtrToStructure(gc.AddrOfPinnedObject(), ObjectType);

            gc.Free();

            return oBinarytoObject;
        }

        public static string BinaryToHex(ref byte[] vaBinaryValue)
        {
            string sHexValue = "";
            for (int i = 0; i <= (vaBinaryValue.Length - 1); i++)
            {
                // Pads each byte to two uppercase hex digits: 10 gives "A", then "0A"; 255 gives
                // "FF", then "0FF", of which "FF" is kept.
                sHexValue = sHexValue + (Microsoft.VisualBasic.Strings.Right(("0" + Microsoft.VisualBasic.Conversion.Hex(vaBinaryValue[i])), 2));
            }
            return sHexValue;
        }

        public static byte[] HexToBinary(ref string sHexValue)
        {
            byte[] vaBinaryValue = new byte[0];
            int i;
            // Reads two characters per step and grows the array by one byte each time, keeping
            // earlier bytes; "0AFF" gives {10, 255}.
            for (i = 0; i <= sHexValue.Length - 1; i = i + 2)
            {
                vaBinaryValue = (byte[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(vaBinaryValue, new byte[i / 2 + 1]);
                vaBinaryValue[i / 2] = (byte)Math.Round(Microsoft.VisualBasic.Conversion.Val("&H" + Microsoft.VisualBasic.Strings.Mid(sHexValue, i + 1, 2)));
            }
            return vaBinaryValue;
        }
        public static bool IsEmail(string sEmail)
        {
            // Matches a local part of letters, digits, "_", "-" or "."; then dotted domain labels
            // or a bracketed first three IP octets; then 2–4 letters or 1–3 digits and an optional
            // "]".
            string sEmailPattern = "^([a-zA-Z0-9_\\-\\.]+)@((\\[[0-9]{1,3}\\.[0-9]{1,3}\\.[0-9]{1,3}\\.)|(([a-zA-Z0-9\\-]+\\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\\]?)$";
            Regex objEmail = new Regex(sEmailPattern);

            return objEmail.IsMatch(sEmail);
        }
    }
}
