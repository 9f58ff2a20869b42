// Stand-in for MessagingToolkit.QRCode.Codec.QRCodeEncoder (not served). Only the members DraveVel calls
// (QRCodeGenerator): the error-correction level, the scale and Encode, which hands on to QRCoder.
using System.Drawing;
using QRCoder;

namespace MessagingToolkit.QRCode.Codec
{
    public class QRCodeEncoder
    {
        /// <summary>Error-correction levels; H recovers about 30% of the code.</summary>
        public enum ERROR_CORRECTION
        {
            H
        }

        public ERROR_CORRECTION QRCodeErrorCorrect { get; set; } = ERROR_CORRECTION.H;

        /// <summary>Pixels per module.</summary>
        public int QRCodeScale { get; set; } = 4;

        /// <summary>The QR code of the text, black on white with its quiet zone.</summary>
        public Bitmap Encode(string content)
        {
            using (var generator = new QRCodeGenerator())
            using (var data = generator.CreateQrCode(content, QRCodeGenerator.ECCLevel.H))
            using (var code = new QRCoder.QRCode(data))
                return code.GetGraphic(QRCodeScale);
        }
    }
}
