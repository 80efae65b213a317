/*
 * Holds one manifest entry's name, rank and four version parts. It formats the version for output
 * and orders entries for List.Sort.
 */
using System;

namespace SyreTia
{
    /// <summary>
    /// FileManifestInfo stores and calculates version of a file for Manifest file
    /// </summary>
    internal class FileManifestInfo : IComparable<FileManifestInfo>
    {
        internal string? FileName{ get; set; }
        internal int ImportanceRank { get; set; }
        internal int VersionMajor { get; set; }
        internal int VersionMinor { get; set; }
        internal int VersionBuild { get; set; }
        internal int VersionPrivate { get; set; }
        
        public FileManifestInfo()
        {
            FileName = null;
            ImportanceRank = 0;
            VersionMajor = 0;
            VersionMinor = 0;
            VersionBuild = 0;
            VersionPrivate = 0;
        }

        public string Version {
            get {
                // For example, parts 2, 1, 0 and 15 give 2.1.0.15.
                return VersionMajor.ToString() + "." + VersionMinor.ToString() + "." + VersionBuild.ToString() + "." + VersionPrivate.ToString();
            }
        }

        public int CompareTo(FileManifestInfo? other)
        {
            if (other == null) 
            {
                // This entry sorts before a null one.
                return -1;
            }
            
            // Comparing other against this puts higher ranks first. Equal ranks fall back to the
            // file name, which must not be null here.
            int diff = other.ImportanceRank.CompareTo( ImportanceRank );
            if ( diff == 0)
            {
                diff = FileName!.CompareTo( other.FileName );
            }
            return diff;
        }
    }
}
