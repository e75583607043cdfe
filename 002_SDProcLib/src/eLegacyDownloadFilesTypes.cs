namespace SDProcLib
{
    /// <summary>
    /// The format of the files downloaded to LIMS, as stored in the settings: 1 (set) for CSV.
    /// </summary>
    public enum eLegacyDownloadFilesTypes
    {
        DownloadFileTypeCSV = 1
    }
}
