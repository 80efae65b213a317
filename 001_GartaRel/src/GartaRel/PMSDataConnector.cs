/*
 * Abstract base for PMS connectors. Derived classes supply login, logout, initialisation, guest
 * search, cruise itinerary and special request loading, while this class holds the current
 * SearchSettings and provides shared helpers for initials and guest photos. DataSourceMode throws
 * unless a connector overrides it. The image helpers decode any format System.Drawing can read and
 * always write JPEG.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GartaRel
{
    public abstract class PMSDataConnector : iPMSDataConnector
    {  
        public SearchSettings SearchSettings { get; set; }
        public abstract List<PMSGuest> Search(SearchSettings settings);

        public virtual DataSourceModeType DataSourceMode
        {
            get
            {
                throw new NotSupportedException("The DataSourceMode is not defined for this connector");
            }
        }

        public abstract void LogIn();
        public abstract void LogOut();

        public abstract void Initialise(string configurationStr, string ClientVersionNo);
        public abstract List<CruiseData> LoadCruiseItinerary(DateTime CruiseStart, DateTime CruiseStartEnd);
        public abstract List<GuestSpecialRequest> LoadSupportedGuestSpecialRequests();

        /// <summary>
        /// Keeps the first letter of each word, dropping the word's remaining letters and one
        /// following space, so "John Paul" becomes "JP". Characters other than ASCII letters and
        /// spaces are kept, so "Mary-Ann" becomes "M-A".
        /// </summary>
        internal string GetInitials(string foreName)
        {
            System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex(@"(\b[a-zA-Z])[a-zA-Z]* ?");
            return r.Replace(foreName, "$1");
        }

        /// <summary>
        /// Decodes the picture bytes and re-encodes them as JPEG.
        /// </summary>
        internal byte[] ConvertToJPG(byte[] pictureBytes)
        {
            System.IO.MemoryStream myMemoryStream = new System.IO.MemoryStream(pictureBytes);
            System.IO.MemoryStream oMemoryStream = new System.IO.MemoryStream();
            using System.Drawing.Image oImage = System.Drawing.Image.FromStream(myMemoryStream);
            oImage.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Jpeg);
            return oMemoryStream.ToArray();
        }

        /// <summary>
        /// Scales the image so its longer side equals maxLength while keeping the aspect ratio, by
        /// using the smaller of the two scale factors. For example, 300×200 with maxLength 60 gives
        /// factors 0.2 and 0.3, so 0.2 is used and the thumbnail is 60×40. Images smaller than
        /// maxLength are enlarged in the same way.
        /// </summary>
        internal byte[] GetScaledJPG(byte[] pictureBytes, double maxLength = 60.0)
        {
            System.IO.MemoryStream myMemoryStream = new System.IO.MemoryStream(pictureBytes);
            System.IO.MemoryStream oMemoryStream = new System.IO.MemoryStream();

            using System.Drawing.Image oImage = System.Drawing.Image.FromStream(myMemoryStream);

            double currentImageWidth = oImage.Width;
            double currentImageHeight = oImage.Height;

            double widthScaleFactor = (maxLength / currentImageWidth);
            double heightScaleFactor = (maxLength / currentImageHeight);

            double usedScaleFactor = Math.Min(widthScaleFactor, heightScaleFactor);

            int newImageWidth = Convert.ToInt32(currentImageWidth * usedScaleFactor);
            int newImageHeight = Convert.ToInt32(currentImageHeight * usedScaleFactor);

            using var thumbnail = new System.Drawing.Bitmap(newImageWidth, newImageHeight);
            using var graph = System.Drawing.Graphics.FromImage(thumbnail);
            graph.DrawImage(oImage, 0, 0, newImageWidth, newImageHeight);

            thumbnail.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Jpeg);

            return oMemoryStream.ToArray();
        }
    }
}
