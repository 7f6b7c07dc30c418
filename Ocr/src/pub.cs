/// <summary>
/// Holds process-wide OCR state: pub exposes single shared OCRInit and Sky_IP instances plus fixed
/// limits and mode codes.
/// </summary>
public class OCRInit
{
    public int linezone;
    public OCRInit() { }
}

public static class pub
{
    /// <summary>
    /// Created once when pub is first used, so every caller reads and changes this same object.
    /// </summary>
    public static OCRInit ini = new OCRInit();
    public static Sky_IP  skyip = new Sky_IP();
    public const int MAX_CAMERAS = 1;
    public const int PPPAR_BINMODE_FIXED = 0;
    public const int PPPAR_BINMODE_LOCAL = 1;
}
