/*
 * Builds an HTML email from a body text, a signature file and attachment files, then opens it for
 * the user instead of sending it over the network. ReadSignature finds a named signature .htm file
 * in the roaming Microsoft\Signatures folder and turns its relative image folder references into
 * absolute paths. SendEMail adds that signature to the body and builds a MailMessage. SmtpClient
 * writes the message into a temp pickup folder, and the newest file there is renamed to a per-user
 * .eml file. The code then puts an X-Unsent header at the top, removes header lines that hold the
 * fixed sender and receiver addresses, and hands the file to the shell.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Mail;
using System.Text;
using HeyRed.Mime;

namespace branevo.c.share
{
    public class EmailHelper
    {
        public string ReadSignature(string sSignatur,string sPfad)
        {
            String sPfadMicrosoft = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Microsoft\Signatures";
            var varSignaturText=string.Empty;
            string sPfadPic;
            DirectoryInfo diSignatures = new DirectoryInfo(sPfadMicrosoft);
            if (diSignatures.Exists)
            {
                var aFileList = diSignatures.GetFiles("*.htm");
                if (aFileList.Length > 0)
                {
                    for (int x = 0; x < aFileList.Length; x++)
                    {
                        // The name match ignores case, so a signature name "Standard" also matches
                        // "standard.htm".
                        if (String.Equals(aFileList[x].Name, sSignatur+".htm", StringComparison.OrdinalIgnoreCase))
                        {
                            using (StreamReader reader = new StreamReader(aFileList[x].FullName, System.Text.Encoding.Default))
                            {
                                
                                varSignaturText = (reader.ReadToEnd());
                                if (!string.IsNullOrEmpty(varSignaturText))
                                {
                                    // Strips the extension to get the base name that prefixes the
                                    // signature's image folder, e.g. "Standard.htm" becomes
                                    // "Standard".
                                    string sSigNameFile = aFileList[x].Name.Replace(aFileList[x].Extension, string.Empty);
                                    // Decodes %20 so that references to folder names with spaces
                                    // match the literal folder name in the replacements below.
                                    varSignaturText = varSignaturText.Replace("%20", " ");

                                    // sPfadPic is joined directly with file names, so sPfad must
                                    // end with a separator for the image check to find the file.
                                    sPfadPic = sPfad.Replace("Dokumente", "eMail");
                                    if (File.Exists(sPfadPic  + "image001.jpg"))
                                    {
                                        // The image001.jpg check decides the case: when it passes,
                                        // the signature's images are taken from the derived folder
                                        // instead of the signatures folder.
                                        varSignaturText = varSignaturText.Replace(sSigNameFile + "-Dateien/", sPfadPic);
                                    }
                                    else
                                    {
                                        // Fallback order: the "-Dateien" folder beside the
                                        // signature, then the "_files" folder.
                                        sPfadPic = sPfadMicrosoft + "/" + sSigNameFile + "-Dateien/";
                                        if (Directory.Exists(sPfadPic))
                                        {
                                            varSignaturText = varSignaturText.Replace(sSigNameFile + "-Dateien/", sPfadMicrosoft + "/" + sSigNameFile + "-Dateien/");
                                        }
                                        else
                                        {
                                            sPfadPic = sPfadMicrosoft + "/" + sSigNameFile + "_files/";
                                            if (Directory.Exists(sPfadPic))
                                            {
                                                varSignaturText = varSignaturText.Replace(sSigNameFile + "_files/", sPfadMicrosoft + "/" + sSigNameFile + "_files/");
                                            }
                                            else
                                            {
                                                // When no image folder exists, the whole signature
                                                // is dropped instead of returning HTML with image
                                                // references that cannot resolve.
                                                varSignaturText = "";
                                            }

                                        }
                                    }




                                }

                            }
                        }
                    }
                   

                }
            }

            // Empty when the signatures folder is missing, no file matches, the file is empty, or
            // no image folder was found.
            return varSignaturText;

        }
        public static void SendEMail(string sFromAddress, string sToAddress,string sCc,string sBc,string sSubject, string sbody, List<string> arrAttachmentFiles, string sSignatur,string sPfadTempJPG, Int32 sUser, string sFont)
        {
            int varHtml = 1;

            string strFolder = "\\Branevo AG\\SIEMI2023\\Temp\\";

            // The same temp folder serves as the SMTP pickup directory and as the place for the
            // final .eml file. It is created on demand.
            String sFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + strFolder;
            if (!Directory.Exists(sFolder))
            {
                Directory.CreateDirectory(sFolder);
            }


            MailAddress ML_From = new MailAddress(sFromAddress);

            string strSender = @"sender@mail.com";
            // Used as the To address when no recipient is given. Lines that hold it are removed
            // from the saved file later, so the draft opens without that recipient.
            string strReceiver = @"receiver@mail.com";

            string strMessage = sbody;
            if (varHtml == 0)
            {
                strMessage = string.Format("<p>{0}</p>", sbody);

            }
            else
            {
                strMessage = sbody;

            }

            EmailHelper _emailHelper0 = new EmailHelper();
            var signatur = _emailHelper0.ReadSignature(sSignatur, sPfadTempJPG);

            // The "<br>" is always added, even when the signature is empty.
            strMessage = strMessage + "<br>" + signatur;




            
            // sFont is expected to be an opening font tag, which is closed after the body and
            // signature.
            if (sFont!="")
            {
                strMessage = sFont + strMessage + "</font>";
            }
            MailMessage gMail = new MailMessage();
            gMail.From = new MailAddress(sFromAddress);
            // Strings of three characters or fewer count as no recipient. Longer strings are split
            // on ';', so two addresses joined by one semicolon give two To entries.
            if (sToAddress.Length>3)
            {
                IEnumerable<string> aTolist = sToAddress.Split(';').ToList();
                foreach (var toAdr in aTolist)
                {
                    gMail.To.Add(toAdr);
                }
            }
            else
            {
                gMail.To.Add(strReceiver);
            }

            


            // CC and BCC follow the same rule as To, but have no fallback address.
            if (sCc.Length>3)
            {
                IEnumerable<string> aCclist = sCc.Split(';').ToList();
                foreach (var ccAdr in aCclist)
                {
                    gMail.CC.Add(ccAdr);
                }
            }
            if (sBc.Length > 3)
            {
                IEnumerable<string> aBclist = sBc.Split(';').ToList();
                foreach (var bcAdr in aBclist)
                {
                    gMail.Bcc.Add(bcAdr);
                }
            }
            gMail.SubjectEncoding = System.Text.Encoding.UTF8;
            gMail.Subject = sSubject;
            gMail.IsBodyHtml = true;
            gMail.BodyEncoding = System.Text.Encoding.UTF8;
            gMail.Body = strMessage;
            // One file per user number, e.g. sUser 7 gives "email_7.eml". Each call replaces the
            // user's previous file.
            string sSaveAs = sFolder + "\\email_" + sUser.ToString() + ".eml";
            string sOrg = sFolder;

            using (var smtp = new SmtpClient())
            {
                if (arrAttachmentFiles.Count > 0)
                {
                    for(int x=0; x < arrAttachmentFiles.Count;x++)
                    {
                        FileInfo fi = new FileInfo(arrAttachmentFiles[x]);
                        if (fi.Exists)
                        {
                            // Each existing file is copied into memory. The position is reset to 0
                            // so the attachment is read from the start. Paths that do not exist
                            // are skipped silently.
                            var outStreamAttachments = new MemoryStream();
                            using (var inputStream = System.IO.File.OpenRead(arrAttachmentFiles[x]))
                            {
                                
                                inputStream.CopyTo(outStreamAttachments);
                                outStreamAttachments.Position = 0;
                            }
                            var attachment = new Attachment(outStreamAttachments, fi.Name);
                            // The MIME type comes from the file extension through MimeTypesMap.
                            // The file name also serves as the attachment's name, content id and
                            // disposition file name.
                            var mimeType = MimeTypesMap.GetMimeType(fi.Name);
                            attachment.ContentType = new System.Net.Mime.ContentType(mimeType);
                            attachment.Name = fi.Name;
                            attachment.ContentId = fi.Name;
                            if (attachment.ContentDisposition != null)
                            {
                                attachment.ContentDisposition.FileName = fi.Name;
                                attachment.ContentDisposition.DispositionType = "attachment";
                                attachment.ContentDisposition.Size = outStreamAttachments.Length;
                                attachment.ContentDisposition.CreationDate = DateTime.Now;
                                attachment.ContentDisposition.ModificationDate = DateTime.Now;
                            }

                            attachment.TransferEncoding = System.Net.Mime.TransferEncoding.Base64;
                            
                            gMail.Attachments.Add(attachment);

                        }
                    }
                }
                // With a pickup directory, SmtpClient writes the message as an .eml file under a
                // generated name and makes no network connection.
                smtp.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                smtp.PickupDirectoryLocation = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + strFolder;
                smtp.Send(gMail);
                var dir = new DirectoryInfo(sOrg);
                // Takes the most recently written file in the folder as the message just written.
                // This relies on nothing else writing there at the same moment.
                var file = (from f in dir.GetFiles() orderby f.LastWriteTime descending select f).First();
                // Any older file is deleted first because MoveTo fails when the target already
                // exists.
                if (File.Exists(sSaveAs)){File.Delete(sSaveAs);}
                file.MoveTo(sSaveAs);
            }
            
            List<string> rows = File.ReadAllLines(sSaveAs, System.Text.Encoding.UTF8).ToList();
            // The X-Unsent header goes on the first line, ahead of all headers that SmtpClient
            // wrote.
            rows.Insert(0, "X-Unsent: 1");
            List<string> lines = new List<string>();
            // First pass: drops X-Sender and From lines that begin with the fixed sender address.
            // All other lines are kept in order.
            for (int i = 0; i < rows.Count; i++)
            {
                string line = rows[i];
                if (!line.StartsWith(string.Format("X-Sender: {0}", strSender)))
                {
                    if (!line.StartsWith(string.Format("From: {0}", strSender)))
                    {
                        lines.Add(line);
                    }
                }
            }
            rows = lines.ToList();
            lines.Clear();
            // Second pass: drops X-Receiver and To lines for the fallback receiver, so a message
            // built with no recipient opens with an empty To.
            for (int i = 0; i < rows.Count; i++)
            {
                string line = rows[i];
                if (!line.StartsWith(string.Format("X-Receiver: {0}", strReceiver)))
                {
                    if (!line.StartsWith(string.Format("To: {0}", strReceiver)))
                    {
                        lines.Add(line);
                    }
                }
            }
           File.WriteAllLines(sSaveAs, lines, Encoding.UTF8);
            var emlPath = sSaveAs;

            // UseShellExecute opens the .eml file with whatever application is associated with
            // that extension.
            ProcessStartInfo psInfo = new ProcessStartInfo(emlPath)
            {
                UseShellExecute = true
            };
            try
            {
                // If no application can be started, the exception is swallowed and the saved file
                // stays in the temp folder.
                Process.Start(psInfo);
            }
            catch (Exception)
            {
               
            }

        }

    }
}
