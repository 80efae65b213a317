/*
 * Tests the manifest tool in the SyreTia assembly, which lists a folder's versioned files as lines
 * of name, tab and version. In-house files come first, then a blank-line gap, then the rest. Two
 * tests run the tool's entry point on a folder of copied assemblies. One calls
 * Program.WriteManifestFile directly, and one checks how FileManifestInfo sorts.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using BiDirectionalConnection;
using SyreTia;
using Xunit;

namespace Backend.Tests
{
    public class SyreTiaTests
    {
        static string NewFolder()
        {
            // Each call makes a new GUID-named temporary folder, so tests never see each other's
            // files.
            var folder = Path.Combine(Path.GetTempPath(), "syretia-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        static string VersionOf(string file) =>
            System.Diagnostics.FileVersionInfo.GetVersionInfo(file).FileVersion;

        [Fact]
        public void ManifestListsInHouseFilesFirstThenGapThenTheRest()
        {
            var folder = NewFolder();
            var thisAssembly = typeof(SyreTiaTests).Assembly.Location;          // company Pellelia
            var library = typeof(Connection).Assembly.Location;                 // company of its own name
            File.Copy(thisAssembly, Path.Combine(folder, "Backend.Tests.dll"));
            File.Copy(library, Path.Combine(folder, "BiDirectionalConnection.dll"));
            File.Copy(library, Path.Combine(folder, "draneza.copy.dll"));       // in-house by its name
            // A text file has no version, so it is left out of the manifest.
            File.WriteAllText(Path.Combine(folder, "notes.txt"), "no version");
            var manifest = Path.Combine(NewFolder(), "out.txt");

            // Calls the tool's Main through EntryPoint, with the folder and the manifest path as
            // its two arguments.
            typeof(FileInfoCollector).Assembly.EntryPoint.Invoke(null, new object[] { new[] { folder, manifest } });

            string libVersion = VersionOf(library);
            // The in-house group holds the test assembly and draneza.copy.dll, ordered by name.
            // Two extra newlines separate it from BiDirectionalConnection.dll, and notes.txt does
            // not appear.
            Assert.Equal(
                "Backend.Tests.dll\t" + VersionOf(thisAssembly) + "\n" +
                "draneza.copy.dll\t" + libVersion + "\n" +
                "\n\nBiDirectionalConnection.dll\t" + libVersion + "\n",
                File.ReadAllText(manifest));
        }

        [Fact]
        public void GapComesFirstWhenNoFileIsInHouse()
        {
            var manifest = Path.Combine(NewFolder(), "m.txt");
            var infos = new List<FileManifestInfo>
            {
                new FileManifestInfo { FileName = "a.dll", VersionMajor = 1, VersionMinor = 2, VersionBuild = 3, VersionPrivate = 4 },
                new FileManifestInfo { FileName = "b.dll", VersionMajor = 5 },
            };
            // Neither entry sets ImportanceRank, so the output starts with the gap. Unset version
            // parts print as 0, so VersionMajor 5 alone gives 5.0.0.0.
            Program.WriteManifestFile(manifest, infos);
            var bytes = File.ReadAllBytes(manifest);
            Assert.Equal((byte)'\n', bytes[0]);   // no byte-order mark
            Assert.Equal("\n\na.dll\t1.2.3.4\nb.dll\t5.0.0.0\n", File.ReadAllText(manifest));
        }

        [Fact]
        public void SortRanksInHouseFirstThenByName()
        {
            var list = new List<FileManifestInfo>
            {
                new FileManifestInfo { FileName = "a.dll", ImportanceRank = 0 },
                new FileManifestInfo { FileName = "z.dll", ImportanceRank = 100 },
                new FileManifestInfo { FileName = "c.dll", ImportanceRank = 100 },
            };
            // Sort puts the higher ImportanceRank first and breaks ties by file name, so c.dll and
            // z.dll (rank 100) come before a.dll (rank 0).
            list.Sort();
            Assert.Equal(new[] { "c.dll", "z.dll", "a.dll" }, list.Select(i => i.FileName));
            // CompareTo(null) gives -1, which places any entry ahead of a null one.
            Assert.Equal(-1, list[0].CompareTo(null));
        }

        [Fact]
        public void WithoutManifestArgumentTheManifestGoesIntoTheFolder()
        {
            var folder = NewFolder();
            File.Copy(typeof(Connection).Assembly.Location, Path.Combine(folder, "BiDirectionalConnection.dll"));
            // With only the folder argument, the manifest is written as Manifest.txt inside that
            // folder.
            typeof(FileInfoCollector).Assembly.EntryPoint.Invoke(null, new object[] { new[] { folder } });
            Assert.Contains("BiDirectionalConnection.dll\t", File.ReadAllText(Path.Combine(folder, "Manifest.txt")));
        }
    }
}
