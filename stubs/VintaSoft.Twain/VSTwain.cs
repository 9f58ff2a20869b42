// Stand-in for VintaSoft.Twain's VSTwain (TWAIN scanning; not served). Only the members DraveVel calls
// (Form_WordEditor's scan button). No scanner (TWAIN source) can be had here: none is found, so
// SelectSource returns False, and an acquisition brings no image.
using System;
using System.Drawing;

namespace VintaSoft.Twain
{
    public class VSTwain
    {
        private bool started;

        /// <summary>Dots per inch asked of the scanner.</summary>
        public float resolution { get; set; }

        /// <summary>Whether the scanner's own dialog is shown.</summary>
        public bool showUI { get; set; }

        public void StartDevice()
        {
            started = true;
        }

        /// <summary>False: there is no TWAIN source to choose.</summary>
        public bool SelectSource()
        {
            if (!started)
                throw new InvalidOperationException("The device manager is not started.");
            return false;
        }

        /// <summary>With no source, nothing is scanned.</summary>
        public void AcquireModal()
        {
        }

        /// <summary>Nothing: no image was acquired.</summary>
        public Image GetCurrentImage() => null;

        public void SaveImage(int index, string filename)
        {
            throw new InvalidOperationException("No image was acquired.");
        }

        public void StopDevice()
        {
            started = false;
        }
    }
}
