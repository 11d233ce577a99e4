Imports Aspose.Email
Imports Aspose.Email.Outlook
Imports Aspose.Email.Imap
Imports Aspose.Email.Mail
