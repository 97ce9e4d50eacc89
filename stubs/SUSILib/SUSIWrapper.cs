// Stand-in for SUSILib's SUSIWrapper (last error of the driver) and SUSI_Parameter (platform name).
namespace SUSILib;

public static class SUSIWrapper
{
    internal const uint ErrorInvalidParameter = 2;
    internal const uint ErrorNoDevice = 3;
    internal const uint ErrorNotSupported = 4;
    internal const uint ErrorNotReady = 5;

    private static uint _lastError;

    public static uint SusiDllGetLastError() => _lastError;

    internal static bool Fail(uint error)
    {
        _lastError = error;
        return false;
    }
}

public static class SUSI_Parameter
{
    public static string PlatformName => Board.PlatformName;
}
