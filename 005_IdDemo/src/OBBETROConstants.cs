namespace IdDemo
{
    /// <summary>The SDK's scanner type numbers, as the demo names and uses them.</summary>
    public static class OBBETROConstants
    {
        public static string GetScannerNameByType(int scannerType)
        {
            switch (scannerType)
            {
                case 2: return "ScanShell 800";
                case 3: return "ScanShell 800N";
                case 4: return "ScanShell 1000";
                case 13: return "SnapShell IDR";
                case 15: return "ScanShell 800DXN";
                case 19: return "SnapShell Passport";
                default: return "No scanner";
            }
        }

        /// <summary>True for the passport scanners, which take the in/out scan settings.</summary>
        public static bool CheckInOutScan(int scannerType)
        {
            return scannerType == 4 || scannerType == 19;
        }
    }
}
