/*
 * FidelioStore holds the users, guests, cruises and special requests read from the file whose path
 * the application domain keeps under DataFileKey. That file is deserialized on the first read of
 * Data. It also holds a set of open session IDs, and the set doubles as the lock for that first
 * load. LogIn only adds a new GUID session after the password check passes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using GartaRel.FidelioCruiseWS;

namespace SoapHost
{
    /// <summary>
    /// The Fidelio stand-in's data: users, guests (pictures included), cruises and special
    /// requests, loaded from the data file.
    /// </summary>
    [XmlRoot("FidelioData", Namespace = FidelioStore.Ns), XmlType(Namespace = FidelioStore.Ns)]
    public class FidelioData
    {
        [XmlElement("User")] public List<FidelioUser> Users = new List<FidelioUser>();
        [XmlElement("Guest")] public List<GuestInfo> Guests = new List<GuestInfo>();
        [XmlElement("Cruise")] public List<FidelioCruise> Cruises = new List<FidelioCruise>();
        [XmlElement("SpecialRequest")] public List<FidelioSpecialRequest> SpecialRequests = new List<FidelioSpecialRequest>();
    }

    [XmlType(Namespace = FidelioStore.Ns)]
    public class FidelioUser
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Password;
    }

    [XmlType(Namespace = FidelioStore.Ns)]
    public class FidelioCruise
    {
        [XmlAttribute] public string Cruise;
        [XmlAttribute] public DateTime Start;
        [XmlAttribute] public DateTime End;
    }

    [XmlType(Namespace = FidelioStore.Ns)]
    public class FidelioSpecialRequest
    {
        [XmlAttribute] public int AccID;
        [XmlAttribute] public string Code;
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Description;
        [XmlAttribute] public DateTime EventDate;
        [XmlIgnore] public bool EventDateSpecified => EventDate != default(DateTime);
    }

    public static class FidelioStore
    {
        public const string Ns = "http://fideliocruise.de/";
        public const string DataFileKey = "FidelioDataFile";
        static FidelioData data;
        static readonly HashSet<string> sessions = new HashSet<string>();

        public static FidelioData Data
        {
            get
            {
                lock (sessions)
                {
                    if (data == null)
                        using (var reader = File.OpenText((string)AppDomain.CurrentDomain.GetData(DataFileKey)))
                            data = (FidelioData)new XmlSerializer(typeof(FidelioData)).Deserialize(reader);
                    return data;
                }
            }
        }

        /// <summary>A new session for a known user whose password is sent plain or as upper-case MD5 hex.</summary>
        public static string LogIn(string user, string password)
        {
            FidelioUser known = Data.Users.FirstOrDefault(u => u.Name == user);
            if (known == null || (password != known.Password && password != Md5Hex(known.Password)))
                return null;
            lock (sessions)
            {
                string session = Guid.NewGuid().ToString("N");
                sessions.Add(session);
                return session;
            }
        }

        public static void LogOut(string session)
        {
            lock (sessions) sessions.Remove(session ?? "");
        }

        public static bool IsSession(string session)
        {
            lock (sessions) return sessions.Contains(session ?? "");
        }

        static string Md5Hex(string text)
        {
            using (var md5 = System.Security.Cryptography.MD5.Create())
                return string.Concat(md5.ComputeHash(System.Text.Encoding.Default.GetBytes(text)).Select(b => b.ToString("X2")));
        }
    }
}
