/*
 * Holds text the program uses as messages, dialog titles, settings keys and defaults, and the
 * mutex name, stored as one XOR-masked UTF-8 byte array and handed out through numbered accessors.
 * The static constructor unmasks the whole array in place before any accessor runs. Each accessor
 * then returns its cached string or, on first use, decodes its own byte slice through Decode,
 * which stores the result in the slot that matches the accessor's number. The slices lie end to
 * end, so the offsets can be checked by adding up lengths.
 */
using System.Runtime.InteropServices;
using System.Text;

namespace Localization
{
    /// <summary>
    /// Every member is static, so the class is used only through its type name.
    /// </summary>
    [StructLayout(LayoutKind.Auto, CharSet = CharSet.Auto)]
    internal class StringTable
    {
        /// <summary>
        /// The initializer fills it with masked bytes and the static constructor unmasks them once.
        /// After that it holds plain UTF-8 bytes that Decode reads but never changes.
        /// </summary>
        internal static byte[] encodedBytes;
        /// <summary>
        /// One slot per accessor, indexed by the accessor's number from 0 to 86; a null slot means
        /// that string has not been decoded yet.
        /// </summary>
        internal static string[] cache;

        /// <summary>
        /// Decodes length bytes starting at offset as UTF-8, stores the string at cache[index] and
        /// returns it. Offset and length count bytes, not characters, so a slice holding multi-byte
        /// characters yields a shorter string. A slice that runs past the array end makes GetString
        /// throw, and nothing is cached.
        /// </summary>
        private static string Decode(int index, int offset, int length)
        {
            // Encoding.UTF8 replaces byte sequences that are not valid UTF-8 with the replacement
            // character instead of throwing, so a wrong offset that splits a character gives
            // garbled text rather than an error.
            string value = Encoding.UTF8.GetString(encodedBytes, offset, length);
            // Storing before returning is what sends later calls down the cache branch. Two
            // threads that hit an empty slot together may both decode it; each writes an equal
            // string, so callers see the same text either way.
            cache[index] = value;
            return value;
        }

        /// <summary>
        /// The ?? operator decodes only when the slot is null. For example, the first GetString00
        /// call decodes bytes 0 to 69 and fills cache[0], and later calls return that same string
        /// object without touching the bytes.
        /// </summary>
        public static string GetString00() => cache[0] ?? Decode(0, 0, 70);
        /// <summary>
        /// Each offset is the previous offset plus the previous length: 0 + 70 = 70 here, then 70 +
        /// 4 = 74 for GetString02. Changing one length means shifting every later offset by the
        /// same amount.
        /// </summary>
        public static string GetString01() => cache[1] ?? Decode(1, 70, 4);
        public static string GetString02() => cache[2] ?? Decode(2, 74, 10);
        public static string GetString03() => cache[3] ?? Decode(3, 84, 7);
        public static string GetString04() => cache[4] ?? Decode(4, 91, 3);
        public static string GetString05() => cache[5] ?? Decode(5, 94, 3);
        public static string GetString06() => cache[6] ?? Decode(6, 97, 6);
        public static string GetString07() => cache[7] ?? Decode(7, 103, 6);
        public static string GetString08() => cache[8] ?? Decode(8, 109, 1);
        public static string GetString09() => cache[9] ?? Decode(9, 110, 1);
        public static string GetString10() => cache[10] ?? Decode(10, 111, 32);
        public static string GetString11() => cache[11] ?? Decode(11, 143, 12);
        /// <summary>
        /// A zero length gives an empty string at offset 155, the same offset as GetString13. The
        /// empty result is non-null, so it is cached like any other.
        /// </summary>
        public static string GetString12() => cache[12] ?? Decode(12, 155, 0);
        public static string GetString13() => cache[13] ?? Decode(13, 155, 2);
        public static string GetString14() => cache[14] ?? Decode(14, 157, 16);
        public static string GetString15() => cache[15] ?? Decode(15, 173, 40);
        /// <summary>
        /// The settings window uses this as the key for the BIM API path. GetString18, 20 and 22 do
        /// the same for the other three paths, and the odd-numbered accessor after each key gives
        /// the matching reset default.
        /// </summary>
        public static string GetString16() => cache[16] ?? Decode(16, 213, 10);
        public static string GetString17() => cache[17] ?? Decode(17, 223, 24);
        public static string GetString18() => cache[18] ?? Decode(18, 247, 10);
        public static string GetString19() => cache[19] ?? Decode(19, 257, 36);
        public static string GetString20() => cache[20] ?? Decode(20, 293, 11);
        public static string GetString21() => cache[21] ?? Decode(21, 304, 59);
        public static string GetString22() => cache[22] ?? Decode(22, 363, 11);
        public static string GetString23() => cache[23] ?? Decode(23, 374, 59);
        public static string GetString24() => cache[24] ?? Decode(24, 433, 25);
        public static string GetString25() => cache[25] ?? Decode(25, 458, 1);
        public static string GetString26() => cache[26] ?? Decode(26, 459, 5);
        public static string GetString27() => cache[27] ?? Decode(27, 464, 1);
        public static string GetString28() => cache[28] ?? Decode(28, 465, 3);
        public static string GetString29() => cache[29] ?? Decode(29, 468, 10);
        public static string GetString30() => cache[30] ?? Decode(30, 478, 10);
        public static string GetString31() => cache[31] ?? Decode(31, 488, 12);
        public static string GetString32() => cache[32] ?? Decode(32, 500, 13);
        public static string GetString33() => cache[33] ?? Decode(33, 513, 6);
        public static string GetString34() => cache[34] ?? Decode(34, 519, 9);
        public static string GetString35() => cache[35] ?? Decode(35, 528, 9);
        public static string GetString36() => cache[36] ?? Decode(36, 537, 8);
        public static string GetString37() => cache[37] ?? Decode(37, 545, 15);
        public static string GetString38() => cache[38] ?? Decode(38, 560, 10);
        public static string GetString39() => cache[39] ?? Decode(39, 570, 24);
        public static string GetString40() => cache[40] ?? Decode(40, 594, 23);
        public static string GetString41() => cache[41] ?? Decode(41, 617, 27);
        public static string GetString42() => cache[42] ?? Decode(42, 644, 11);
        public static string GetString43() => cache[43] ?? Decode(43, 655, 9);
        public static string GetString44() => cache[44] ?? Decode(44, 664, 7);
        public static string GetString45() => cache[45] ?? Decode(45, 671, 10);
        public static string GetString46() => cache[46] ?? Decode(46, 681, 10);
        public static string GetString47() => cache[47] ?? Decode(47, 691, 7);
        public static string GetString48() => cache[48] ?? Decode(48, 698, 12);
        public static string GetString49() => cache[49] ?? Decode(49, 710, 26);
        public static string GetString50() => cache[50] ?? Decode(50, 736, 11);
        public static string GetString51() => cache[51] ?? Decode(51, 747, 17);
        public static string GetString52() => cache[52] ?? Decode(52, 764, 13);
        public static string GetString53() => cache[53] ?? Decode(53, 777, 59);
        public static string GetString54() => cache[54] ?? Decode(54, 836, 1);
        public static string GetString55() => cache[55] ?? Decode(55, 837, 66);
        public static string GetString56() => cache[56] ?? Decode(56, 903, 10);
        public static string GetString57() => cache[57] ?? Decode(57, 913, 2);
        public static string GetString58() => cache[58] ?? Decode(58, 915, 1);
        public static string GetString59() => cache[59] ?? Decode(59, 916, 8);
        public static string GetString60() => cache[60] ?? Decode(60, 924, 1);
        public static string GetString61() => cache[61] ?? Decode(61, 925, 18);
        public static string GetString62() => cache[62] ?? Decode(62, 943, 1);
        public static string GetString63() => cache[63] ?? Decode(63, 944, 9);
        public static string GetString64() => cache[64] ?? Decode(64, 953, 17);
        public static string GetString65() => cache[65] ?? Decode(65, 970, 19);
        public static string GetString66() => cache[66] ?? Decode(66, 989, 14);
        public static string GetString67() => cache[67] ?? Decode(67, 1003, 12);
        public static string GetString68() => cache[68] ?? Decode(68, 1015, 3);
        public static string GetString69() => cache[69] ?? Decode(69, 1018, 39);
        public static string GetString70() => cache[70] ?? Decode(70, 1057, 10);
        public static string GetString71() => cache[71] ?? Decode(71, 1067, 7);
        public static string GetString72() => cache[72] ?? Decode(72, 1074, 12);
        public static string GetString73() => cache[73] ?? Decode(73, 1086, 1);
        /// <summary>
        /// Used as the prefix of all four status labels in the settings window, so it is decoded
        /// once and then shared.
        /// </summary>
        public static string GetString74() => cache[74] ?? Decode(74, 1087, 15);
        public static string GetString75() => cache[75] ?? Decode(75, 1102, 24);
        public static string GetString76() => cache[76] ?? Decode(76, 1126, 17);
        public static string GetString77() => cache[77] ?? Decode(77, 1143, 48);
        public static string GetString78() => cache[78] ?? Decode(78, 1191, 23);
        public static string GetString79() => cache[79] ?? Decode(79, 1214, 48);
        public static string GetString80() => cache[80] ?? Decode(80, 1262, 23);
        public static string GetString81() => cache[81] ?? Decode(81, 1285, 114);
        public static string GetString82() => cache[82] ?? Decode(82, 1399, 25);
        public static string GetString83() => cache[83] ?? Decode(83, 1424, 44);
        /// <summary>
        /// App uses this as the name of the single-instance mutex. Another copy of the program
        /// finds that mutex only by this exact text, so changing these bytes changes which running
        /// copy is detected.
        /// </summary>
        public static string GetString84() => cache[84] ?? Decode(84, 1468, 35);
        public static string GetString85() => cache[85] ?? Decode(85, 1503, 43);
        /// <summary>
        /// The last slice is one byte at offset 1546, so the slices end at byte 1547, and the array
        /// must be at least that long for every accessor to work.
        /// </summary>
        public static string GetString86() => cache[86] ?? Decode(86, 1546, 1);

        /// <summary>
        /// A static constructor runs before the first access to any static member, so encodedBytes
        /// is already unmasked when any accessor or Decode reads it. It runs once per application
        /// domain, which matters because unmasking twice would apply the mask again.
        /// </summary>
        static StringTable()
        {
            // The 87 slots match the accessors GetString00 to GetString86; an index outside 0 to
            // 86 would throw IndexOutOfRangeException.
            cache = new string[87];
            encodedBytes = new byte[] { 233, 145, 244, 249, 220, 192, 203, 223, 195, 206, 128, 231, 207, 203, 193, 214, 230, 248, 215, 212, 211, 208, 210, 157, 244, 218, 220, 212, 197, 235, 245, 192, 254, 228, 236, 236, 253, 228, 172, 222, 234, 226, 242, 228, 226, 219, 197, 230, 201, 243, 253, 245, 242, 218, 228, 193, 211, 240, 220, 240, 227, 249, 247, 253, 143, 153, 198, 140, 150, 138, 194, 137, 149, 132, 188, 146, 137, 139, 138, 128, 142, 154, 136, 144, 134, 201, 200, 211, 150, 159, 156, 154, 153, 133, 145, 155, 191, 39, 80, 72, 34, 89, 120, 32, 87, 95, 42, 121, 70, 133, 133, 41, 68, 74, 52, 78, 91, 51, 65, 105, 242, 63, 73, 85, 61, 116, 88, 62, 186, 179, 196, 190, 166, 195, 166, 152, 201, 168, 168, 202, 173, 131, 10, 201, 188, 175, 211, 128, 170, 211, 184, 153, 222, 147, 165, 109, 100, 118, 65, 65, 101, 72, 73, 77, 32, 75, 126, 108, 117, 106, 110, 102, 40, 40, 232, 131, 142, 247, 156, 189, 242, 191, 137, 66, 81, 82, 84, 42, 117, 120, 121, 101, 5, 5, 13, 7, 26, 64, 1, 12, 11, 13, 23, 8, 8, 3, 11, 18, 84, 3, 25, 20, 18, 61, 21, 16, 51, 3, 25, 33, 23, 3, 28, 54, 112, 23, 24, 59, 33, 40, 62, 44, 47, 99, 6, 40, 42, 34, 55, 25, 182, 221, 204, 107, 110, 110, 110, 31, 59, 62, 6, 61, 46, 7, 53, 33, 194, 232, 146, 245, 254, 221, 195, 202, 208, 194, 205, 129, 224, 206, 200, 192, 201, 231, 84, 63, 42, 141, 140, 140, 128, 239, 227, 222, 218, 232, 246, 252, 199, 165, 222, 197, 214, 202, 224, 232, 225, 194, 240, 232, 214, 230, 240, 237, 217, 161, 196, 201, 236, 240, 251, 239, 243, 254, 176, 215, 255, 251, 241, 230, 182, 7, 110, 125, 220, 223, 221, 223, 190, 166, 140, 132, 133, 147, 150, 140, 153, 167, 185, 169, 183, 163, 175, 146, 158, 145, 153, 156, 179, 155, 145, 150, 190, 185, 161, 170, 143, 191, 165, 227, 134, 143, 140, 132, 170, 162, 167, 147, 182, 163, 136, 184, 170, 183, 159, 231, 142, 131, 162, 190, 177, 165, 181, 184, 10, 109, 65, 69, 75, 92, 112, 193, 164, 183, 18, 17, 23, 21, 120, 96, 86, 94, 91, 77, 76, 86, 95, 97, 115, 99, 121, 109, 101, 88, 88, 87, 99, 102, 77, 101, 107, 108, 120, 127, 107, 96, 65, 113, 111, 41, 82, 73, 66, 72, 87, 95, 74, 72, 93, 79, 87, 79, 81, 100, 98, 120, 112, 112, 25, 0, 52, 40, 27, 27, 3, 46, 35, 39, 50, 32, 37, 38, 32, 72, 38, 0, 72, 4, 43, 47, 53, 47, 55, 63, 53, 48, 37, 50, 56, 20, 36, 44, 9, 43, 44, 61, 41, 59, 3, 32, 33, 37, 10, 40, 39, 36, 46, 50, 55, 55, 2, 30, 44, 45, 62, 58, 51, 48, 34, 62, 59, 59, 217, 231, 231, 232, 234, 234, 254, 254, 205, 207, 238, 196, 210, 230, 212, 204, 230, 235, 202, 214, 216, 214, 208, 216, 193, 239, 244, 216, 215, 219, 219, 210, 249, 202, 248, 249, 226, 224, 237, 233, 222, 208, 244, 224, 244, 243, 241, 245, 198, 203, 234, 246, 248, 246, 240, 248, 225, 207, 204, 213, 255, 246, 248, 250, 141, 152, 180, 168, 158, 159, 128, 130, 131, 135, 188, 178, 146, 134, 150, 145, 143, 139, 171, 150, 146, 146, 147, 146, 156, 211, 177, 132, 130, 152, 183, 180, 142, 235, 134, 172, 186, 239, 141, 157, 139, 144, 175, 173, 131, 171, 161, 166, 174, 169, 177, 186, 254, 158, 169, 169, 189, 144, 145, 149, 246, 153, 177, 161, 10, 106, 120, 96, 106, 106, 127, 110, 112, 106, 112, 117, 111, 104, 106, 105, 117, 122, 124, 122, 106, 109, 112, 110, 127, 114, 126, 112, 113, 114, 112, 78, 58, 118, 91, 125, 111, 125, 120, 120, 114, 77, 117, 108, 85, 115, 101, 119, 110, 110, 104, 74, 106, 126, 110, 105, 103, 99, 76, 80, 117, 118, 112, 84, 26, 27, 4, 6, 15, 11, 45, 14, 3, 7, 33, 17, 22, 11, 11, 4, 30, 91, 59, 22, 19, 18, 29, 19, 22, 83, 61, 30, 18, 2, 24, 16, 43, 59, 56, 37, 33, 46, 40, 99, 35, 49, 56, 18, 41, 43, 1, 41, 63, 56, 44, 43, 55, 60, 18, 56, 38, 18, 32, 56, 186, 209, 192, 185, 46, 15, 68, 9, 59, 129, 197, 195, 203, 128, 128, 77, 32, 51, 72, 33, 30, 87, 24, 44, 158, 82, 37, 37, 88, 1, 13, 93, 50, 19, 88, 21, 31, 171, 160, 101, 16, 31, 103, 2, 27, 163, 108, 2, 27, 107, 0, 52, 179, 181, 184, 242, 251, 230, 161, 235, 243, 255, 229, 244, 182, 122, 12, 0, 6, 96, 117, 199, 211, 188, 131, 139, 150, 148, 129, 147, 131, 187, 169, 140, 153, 137, 151, 138, 145, 153, 136, 161, 165, 154, 158, 149, 153, 128, 135, 213, 132, 159, 148, 138, 187, 189, 190, 168, 172, 183, 150, 164, 180, 180, 173, 170, 180, 135, 153, 169, 174, 156, 179, 176, 162, 178, 164, 151, 186, 182, 179, 166, 118, 103, 73, 80, 75, 93, 95, 127, 119, 109, 97, 114, 103, 99, 105, 108, 116, 69, 24, 25, 95, 92, 93, 89, 28, 86, 72, 84, 24, 100, 91, 89, 104, 98, 101, 39, 79, 108, 64, 108, 119, 109, 99, 105, 99, 117, 42, 39, 56, 59, 55, 86, 62, 61, 57, 44, 48, 64, 127, 119, 98, 96, 117, 103, 15, 55, 43, 5, 15, 28, 31, 8, 17, 63, 60, 18, 14, 2, 8, 9, 38, 20, 8, 28, 16, 35, 31, 18, 31, 30, 17, 31, 18, 54, 1, 1, 37, 8, 9, 13, 110, 164, 195, 201, 169, 234, 244, 29, 2, 34, 34, 36, 47, 55, 44, 16, 61, 48, 50, 127, 126, 99, 3, 62, 48, 35, 35, 52, 216, 206, 244, 234, 194, 206, 223, 222, 199, 208, 252, 224, 211, 211, 203, 230, 251, 255, 150, 253, 204, 222, 203, 212, 220, 212, 236, 242, 195, 197, 226, 208, 248, 215, 222, 232, 252, 230, 237, 239, 238, 230, 243, 205, 207, 212, 212, 214, 195, 200, 204, 203, 203, 204, 200, 216, 214, 195, 209, 197, 222, 196, 175, 120, 114, 111, 4, 119, 66, 207, 0, 77, 99, 15, 122, 72, 220, 199, 8, 99, 110, 16, 65, 109, 222, 190, 172, 180, 210, 30, 127, 69, 29, 122, 96, 213, 38, 79, 104, 36, 77, 82, 32, 75, 86, 40, 121, 85, 230, 145, 136, 157, 250, 55, 92, 121, 51, 92, 65, 139, 158, 139, 240, 60, 90, 91, 56, 72, 150, 11, 0, 3, 0, 89, 64, 85, 11, 95, 10, 15, 80, 75, 92, 89, 209, 145, 144, 210, 173, 159, 28, 208, 190, 191, 220, 172, 138, 23, 28, 31, 36, 33, 33, 117, 36, 33, 38, 225, 132, 151, 235, 184, 146, 235, 164, 129, 240, 163, 168, 57, 95, 79, 85, 61, 254, 151, 176, 252, 149, 138, 85, 69, 35, 75, 133, 229, 226, 131, 241, 209, 66, 75, 74, 79, 2, 11, 8, 76, 6, 81, 86, 29, 18, 19, 0, 150, 216, 219, 155, 226, 214, 87, 153, 249, 198, 167, 213, 245, 110, 103, 102, 99, 104, 106, 60, 107, 104, 109, 168, 195, 206, 176, 225, 205, 178, 255, 216, 183, 234, 227, 112, 7, 26, 15, 116, 185, 46, 11, 69, 42, 51, 68, 6, 5, 73, 48, 0, 129, 76, 21, 25, 78, 27, 39, 83, 28, 2, 159, 86, 5, 2, 88, 3, 9, 92, 7, 38, 89, 22, 55, 99, 40, 18, 175, 103, 29, 26, 104, 15, 13, 109, 33, 57, 110, 17, 19, 115, 18, 58, 177, 150, 181, 126, 51, 16, 125, 8, 50, 120, 8, 110, 203, 3, 97, 98, 4, 115, 65, 14, 118, 92, 193, 10, 71, 101, 9, 96, 82, 19, 105, 87, 20, 119, 117, 25, 120, 84, 223, 223, 253, 30, 70, 78, 39, 78, 68, 35, 90, 84, 33, 73, 95, 42, 115, 102, 43, 78, 112, 49, 80, 80, 51, 103, 83, 227, 55, 106, 99, 59, 98, 110, 61, 100, 71, 198, 183, 148, 194, 143, 179, 12, 193, 150, 171, 202, 153, 150, 202, 189, 177, 21, 215, 190, 173, 210, 187, 152, 209, 146, 166, 111, 114, 119, 115, 15, 86, 101, 102, 120, 102, 96, 106, 98, 121, 45, 112, 101, 117, 114, 110, 106, 98, 105, 108, 113, 119, 122, 112, 107, 51, 106, 114, 125, 125, 81, 123, 123, 119, 11, 7, 52, 58, 1, 3, 62, 8, 5, 48, 5, 21, 18, 14, 10, 2, 37, 40, 17, 23, 25, 19, 25, 52, 28, 0, 4, 16, 24, 20, 17, 153, 204, 223, 163, 240, 218, 163, 200, 233, 174, 227, 213, 173, 219, 243, 100, 169, 199, 239, 179, 246, 230, 127, 176, 214, 246, 190, 198, 216, 118, 187, 240, 196, 70, 53, 45, 66, 37, 39, 71, 38, 6, 141, 222 };
            // Walks every element in order, since the mask for each byte is tied to that byte's
            // own index.
            for (int i = 0; i < encodedBytes.Length; i++)
            {
                // The mask depends on position: each byte is XORed with its index and with 0xAA,
                // and the cast keeps only the low eight bits, so the index adds just i & 0xFF. At
                // i = 0 the mask is 0xAA, at i = 1 it is 0x01 ^ 0xAA = 0xAB, and at i = 256 the
                // low byte is 0 again, so the mask repeats as 0xAA. XOR undoes itself, so the same
                // formula both masks and unmasks.
                encodedBytes[i] = (byte)(encodedBytes[i] ^ i ^ 0xAA);
            }
        }
    }
}
