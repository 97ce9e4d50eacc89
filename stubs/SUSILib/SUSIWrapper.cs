// Stand-in for SUSILib's SUSIWrapper (last error of the driver) and SUSI_Parameter (platform name).
namespace SUSILib;

public static class SUSIWrapper
{
    public const uint ErrorInvalidParameter = 2;
    public const uint ErrorNoDevice = 3;
    public const uint ErrorNotSupported = 4;
    public const uint ErrorNotReady = 5;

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
