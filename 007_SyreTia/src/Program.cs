/*
 * Builds a manifest of the versioned files in one folder. Main chooses the folder and output path,
 * and GetFileManifestInfo collects the files, keeps the versioned ones and ranks them with
 * GetFileImportance. WriteManifestFile then writes one name-and-version line per entry. The list
 * is sorted first so that ranked files come before the rest, which the writer relies on to place
 * its single blank-line separator.
 */
using System;
using System.Collections.Generic;
using System.Text;
using SyreTia;
using System.Diagnostics;   //FileVersionInfo
using System.IO;            //FileStream

class Program
{
    static void Main( string[] args )
    {
        string argPath;
        string outputFile;
        // With no arguments the usage text is still printed, but the run goes ahead on the current
        // directory and writes Manifest.txt there.
        if ( args.Length == 0 )
        {
            Console.WriteLine( "Usage: SyreTia.exe <path to build files> <output path to Manifest file" );
            Console.WriteLine( "Example: C:\\SyreTia.exe \"D:\\Draneza\\Release 2020.02.03\"  \"Manifest.txt\"" );
            argPath = Directory.GetCurrentDirectory();
            outputFile = argPath + "\\Manifest.txt";
        }
        else
        {
            argPath = args[ 0 ];
            // The output path is optional and defaults to Manifest.txt inside the scanned folder.
            outputFile = args.Length > 1 ? args[ 1 ] : argPath + "\\Manifest.txt";
        }
        List<FileManifestInfo> manifestInfos = GetFileManifestInfo( argPath );
        WriteManifestFile( outputFile, manifestInfos );
        Console.WriteLine( "All finished!" );
    }

    internal static List<FileManifestInfo> GetFileManifestInfo( string folderPath )
    {
        FileInfoCollector collector= new FileInfoCollector();
        collector.Capture( folderPath );

        List<FileManifestInfo> manifestInfos = new List<FileManifestInfo>();

        foreach ( FileInfo fileInfo in collector.FileInfos )
        {
            FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo( fileInfo.FullName );
            if ( fileVersionInfo.FileMajorPart + fileVersionInfo.FileMinorPart + fileVersionInfo.FileBuildPart != 0 )
            {
                FileManifestInfo manifestInfo = new FileManifestInfo
                {
                    VersionMajor = fileVersionInfo.FileMajorPart,
                    VersionMinor = fileVersionInfo.FileMinorPart,
                    VersionBuild = fileVersionInfo.FileBuildPart,
                    VersionPrivate = fileVersionInfo.FilePrivatePart,
                    FileName = fileInfo.Name,
                    ImportanceRank = GetFileImportance( fileVersionInfo, fileInfo )
                };
                manifestInfos.Add( manifestInfo );
            }
        }
        if ( manifestInfos.Count > 0 )
        {
            // Rank 100 entries come first, in name order within each rank.
            manifestInfos.Sort();
        }
        return manifestInfos;
    }


    internal static void WriteManifestFile( string outputFile, List<FileManifestInfo> manifestInfos )
    {
        bool hasSeparatedOut = false;       //Have we output an empty row between the first set of files (with higher rank) and the rest? 
                                            //It is mainly done so that the full installer has a warning, because those files may have been accidentally locked for a reason!
        using ( FileStream fs = File.Create( outputFile ) )
        {
            foreach ( FileManifestInfo manifestInfo in manifestInfos )
            {
                string strBuild = "";
                // Because of the sort, the first entry below 100 starts the lower group. If no
                // file is ranked, the manifest begins with the two blank lines.
                if( manifestInfo.ImportanceRank < 100 && !hasSeparatedOut )
                {
                    strBuild = "\n\n";
                    hasSeparatedOut = true;
                }
                strBuild += manifestInfo.FileName + "\t" + manifestInfo.Version + "\n";
                Byte[] info = new UTF8Encoding(true).GetBytes(strBuild);
                fs.Write(info, 0, info.Length);
            }
        }
    }

    internal static int GetFileImportance( FileVersionInfo fileVersionInfo, FileInfo fileInfo )
    {
        // A file without a company name scores 0 even when its file name would match the last
        // check.
        if( fileVersionInfo.CompanyName == null )
        {
            return 0;
        }
        // Lowercasing makes the match case-insensitive, and any match gives 100, so only the ranks
        // 0 and 100 exist.
        var compName = fileVersionInfo.CompanyName.ToLower();
        if ( compName.IndexOf( "kb l", 0 ) != -1 )
        {
            return 100;
        }
        if ( compName.IndexOf( "k b l", 0 ) != -1 )
        {
            return 100;
        }
        if ( compName.IndexOf( "pellelia", 0 ) != -1 )
        {
            return 100;
        }
        if ( fileInfo.Name.ToLower().IndexOf( "draneza", 0 ) != -1 )
        {
            return 100;
        }
        return 0;
    }

}
