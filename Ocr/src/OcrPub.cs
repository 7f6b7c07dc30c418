/// <summary>
/// Shared integer constants; being const, their values are compiled into each caller at build time.
/// </summary>
public static class OcrPub
{
    public const int NUM_DILERO        = 10;
    public const int NUM_RETRY_THRESH  = 6;
}
