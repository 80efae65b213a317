/*
 * Gathers the files directly inside one folder, but not in its subfolders, for Program to read
 * through FileInfos.
 */
using System.Collections.Generic;
using System.IO;

namespace SyreTia
{
    public class FileInfoCollector
    {
        private List<FileInfo> _fileInfos;
         
        public void Capture(string folder)
        {
            // Each Capture replaces the earlier list. FileInfos is null until Capture has run.
            _fileInfos = new List<FileInfo>();

            DirectoryInfo directoryInfo = new DirectoryInfo( folder );
            foreach( FileInfo fileInfo in directoryInfo.GetFiles( "*.*"))
            {
                _fileInfos.Add( fileInfo );
            }
        }

        public List<FileInfo> FileInfos
        {
            get
            {
                return _fileInfos;
            }
        }
    }
}
