/*
 * Holds the demo's shared settings and turns SDK return codes into readable text. Each public
 * error method hands its class table to Text, which tries that table first, then the codes common
 * to all classes, and otherwise gives the bare number. Because the class table is searched first,
 * it wins when both define a code: -13 through GetIdDataClassError gives "Cannot copy to
 * destination (-13)", not the Common text.
 */
using System.Collections.Generic;
using System.IO;

namespace IdDemo
{
    /// <summary>
    /// The demo's shared settings and the texts of the SDK's return codes. Each Get...Error gives
    /// the text of a negative code of its SDK class, or the bare code when the class has no text
    /// for it.
    /// </summary>
    public static class OBBETROCore
    {
        /// <summary>The SDK licence key; none is set here, so the SDK refuses it.</summary>
        public const string license = "";

        /// <summary>Scanned, face and signature images go here; the path ends with a separator.</summary>
        public static readonly string tempFolderPath = Path.Combine(Path.GetTempPath(), "OBBETRODemoImages") + Path.DirectorySeparatorChar;

        public const string imageSuffix = ".jpg";

        /// <summary>
        /// Codes that any SDK class may return; Text reads them only after the class table has no
        /// entry.
        /// </summary>
        static readonly Dictionary<int, string> Common = new Dictionary<int, string>
        {
            { -13, "Library is already loaded" },
            { -14, "Scanner driver not found" },
            { -20, "License expired" },
            { -21, "License invalid" },
            { -22, "License does not match the library" },
            { -200, "Scanner not attached or license expired" },
        };

        static readonly Dictionary<int, string> Scanner = new Dictionary<int, string>
        {
            { -1, "Invalid scanner" }, { -2, "General failure" }, { -3, "Scan canceled by the user" },
            { -4, "Scanner not found" }, { -5, "Hardware error" }, { -6, "Paper feed error" },
            { -7, "Scan aborted" }, { -8, "No paper" }, { -9, "Paper jam" }, { -10, "File IO error" },
            { -11, "Printer port already used" }, { -12, "Out of memory" },
        };

        static readonly Dictionary<int, string> IdData = new Dictionary<int, string>
        {
            { -2, "State not supported" }, { -3, "Bad parameter" }, { -4, "No match" },
            { -5, "Cannot open file" }, { -6, "Bad destination file" }, { -7, "Feature not supported" },
            { -12, "Cannot delete destination image" }, { -13, "Cannot copy to destination" },
            { -14, "Face image not found" }, { -15, "State not recognized" },
            { -16, "USA templates not found" }, { -132, "No image in the scanner's buffer" },
        };

        /// <summary>
        /// Codes -101 and -102 share the text "Bad angle", so only the number appended by Text
        /// tells them apart.
        /// </summary>
        static readonly Dictionary<int, string> Image = new Dictionary<int, string>
        {
            { -100, "Cannot open file" }, { -101, "Bad angle" }, { -102, "Bad angle" },
            { -103, "Bad destination" }, { -104, "Cannot save to file" }, { -105, "Cannot save to clipboard" },
            { -106, "Cannot open first file" }, { -107, "Cannot open second file" },
            { -108, "Bad combination type" }, { -130, "Bad color" }, { -131, "Bad DPI" },
        };

        static readonly Dictionary<int, string> Passport = new Dictionary<int, string>
        {
            { -2, "Passport not recognized" }, { -3, "Bad parameter" }, { -5, "Cannot open file" },
        };

        /// <summary>
        /// Example: Text(Scanner, -20) misses Scanner, finds Common's entry and returns "License
        /// expired (-20)". Text(Passport, -4) misses both and returns "Error -4", as does any code
        /// absent from both tables, including zero and positive codes.
        /// </summary>
        static string Text(Dictionary<int, string> table, int code)
        {
            string text;
            // The || short-circuits, so Common is read only when the class table has no entry;
            // swapping the two lookups would let Common override the class texts.
            if (table.TryGetValue(code, out text) || Common.TryGetValue(code, out text))
            {
                return text + " (" + code + ")";
            }
            return "Error " + code;
        }

        public static string GetScannerClassError(int code) { return Text(Scanner, code); }

        public static string GetIdDataClassError(int code) { return Text(IdData, code); }

        public static string GetImageClassError(int code) { return Text(Image, code); }

        public static string GetPassportErrors(int code) { return Text(Passport, code); }
    }
}
