// Stand-in for LumiSoft.Net.Mime (the old LumiSoft MIME API: Mime, MimeEntity, AddressList, MailboxAddress and
// the *_enum types), with only the members RalnoTor's ConvertMSGtoEML uses. The entity tree is written out
// through MimeKit, so ToFile writes a real .eml.
using System;
using System.Collections.Generic;
using System.IO;
using MK = MimeKit;

namespace LumiSoft.Net.Mime
{
    public enum MediaType_enum { Text_plain, Text_html, Image, Application_octet_stream, Multipart_mixed }

    public enum ContentDisposition_enum { NotSpecified, Inline, Attachment }

    public enum ContentTransferEncoding_enum { NotSpecified, QuotedPrintable, Base64 }

    public class MailboxAddress
    {
        public MailboxAddress(string displayName, string emailAddress)
        {
            DisplayName = displayName;
            EmailAddress = emailAddress;
        }

        public string DisplayName { get; set; }
        public string EmailAddress { get; set; }
    }

    public class AddressList : List<MailboxAddress>
    {
    }

    public class MimeEntityCollection : List<MimeEntity>
    {
        public new MimeEntity Add()
        {
            var entity = new MimeEntity();
            base.Add(entity);
            return entity;
        }
    }

    public class MimeEntity
    {
        private byte[] data = new byte[0];

        public string MessageID { get; set; }
        public AddressList From { get; set; }
        public AddressList To { get; set; }
        public AddressList Cc { get; set; }
        public AddressList Bcc { get; set; }
        public string Subject { get; set; }
        public DateTime Date { get; set; }
        public MediaType_enum ContentType { get; set; } = MediaType_enum.Text_plain;
        public ContentDisposition_enum ContentDisposition { get; set; }
        public ContentTransferEncoding_enum ContentTransferEncoding { get; set; }
        public string ContentDisposition_FileName { get; set; }
        public MimeEntityCollection ChildEntities { get; } = new MimeEntityCollection();

        public string DataText
        {
            get { return System.Text.Encoding.UTF8.GetString(data); }
            set { data = System.Text.Encoding.UTF8.GetBytes(value ?? ""); }
        }

        public void DataFromFile(string fileName)
        {
            data = File.ReadAllBytes(fileName);
        }

        internal MK.MimeEntity ToMimeKit()
        {
            MK.MimeEntity result;
            switch (ContentType)
            {
                case MediaType_enum.Multipart_mixed:
                    var multipart = new MK.Multipart("mixed");
                    foreach (var child in ChildEntities)
                        multipart.Add(child.ToMimeKit());
                    return multipart;
                case MediaType_enum.Text_plain:
                case MediaType_enum.Text_html:
                    var text = new MK.TextPart(ContentType == MediaType_enum.Text_html ? "html" : "plain");
                    text.SetText("utf-8", DataText);
                    result = text;
                    break;
                default:
                    string mediaType = ContentType == MediaType_enum.Image
                        ? MK.MimeTypes.GetMimeType(ContentDisposition_FileName ?? "image.png")
                        : "application/octet-stream";
                    var part = new MK.MimePart(MK.ContentType.Parse(mediaType))
                    {
                        Content = new MK.MimeContent(new MemoryStream(data))
                    };
                    result = part;
                    break;
            }

            var leaf = (MK.MimePart)result;
            if (ContentDisposition != ContentDisposition_enum.NotSpecified)
                leaf.ContentDisposition = new MK.ContentDisposition(ContentDisposition == ContentDisposition_enum.Inline
                    ? MK.ContentDisposition.Inline : MK.ContentDisposition.Attachment);
            if (ContentDisposition_FileName != null)
                leaf.FileName = ContentDisposition_FileName;
            if (ContentTransferEncoding == ContentTransferEncoding_enum.QuotedPrintable)
                leaf.ContentTransferEncoding = MK.ContentEncoding.QuotedPrintable;
            else if (ContentTransferEncoding == ContentTransferEncoding_enum.Base64)
                leaf.ContentTransferEncoding = MK.ContentEncoding.Base64;
            return result;
        }
    }

    public class Mime
    {
        public MimeEntity MainEntity { get; } = new MimeEntity();

        public void ToFile(string fileName)
        {
            var main = MainEntity;
            var message = new MK.MimeMessage();
            AddAll(message.From, main.From);
            AddAll(message.To, main.To);
            AddAll(message.Cc, main.Cc);
            AddAll(message.Bcc, main.Bcc);
            message.Subject = main.Subject ?? "";
            if (!string.IsNullOrEmpty(main.MessageID))
                message.MessageId = main.MessageID;
            if (main.Date > DateTime.MinValue)
                message.Date = new DateTimeOffset(main.Date);
            message.Body = main.ToMimeKit();
            message.WriteTo(fileName);
        }

        private static void AddAll(MK.InternetAddressList target, AddressList source)
        {
            if (source == null)
                return;
            foreach (var address in source)
                target.Add(new MK.MailboxAddress(address.DisplayName, address.EmailAddress ?? ""));
        }
    }
}
