Imports System.IO
Imports <xmlns="http://www.imsproject.org/xsd/imscp_rootv1p1p2">
Imports <xmlns:adlcp="http://www.adlnet.org/xsd/adlcp_rootv1p2">

Partial Public Class clsMCQuiz

    ''' <summary>
    ''' The SCORM package (SCORM = True): the web page staged as UserTempFolder\FTPUpload\index.html
    ''' with the files it uses and a SCORM 1.2 imsmanifest.xml, zipped into FilePath, the .zip the
    ''' save dialog took. The page is built as for SaveOption 1 whatever the chosen format.
    ''' </summary>
    Private Function SaveAsSCORM(ByVal FilePath As String) As Boolean
        Dim Folder As String = UserTempFolder & "/FTPUpload"
        Dim MS As Integer = SaveOption
        SaveOption = 1
        MakePage()
        SaveOption = MS
        If ReleaseMe = False Then Return False

        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        CopyPage(UserProjectsFolder & "/temp.html", Folder, "index.html")
        ScormManifest(Folder).Save(Folder & "/imsmanifest.xml")

        If File.Exists(FilePath) Then File.Delete(FilePath)
        Using Zip As New Ionic.Zip.ZipFile
            Zip.AddDirectory(Folder)
            Zip.Save(FilePath)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' The SCORM 1.2 run-time calls of the page, at its SCORM anchor: the API object of a parent or
    ''' opener window, LMSInitialize at once, the score and status when the page scores (the
    ''' templates call scormScore), LMSFinish when the page is left. Without an API nothing happens.
    ''' </summary>
    Private Function ScormScript() As String
        Return "<script type='text/javascript'>" & vbCrLf & _
            "function scormFind(w){for(var n=0;w&&n<10;n++){try{if(w.API){return w.API;}}catch(e){return null;}if(w.parent==w){return null;}w=w.parent;}return null;}" & vbCrLf & _
            "var scormAPI=scormFind(window)||(window.opener?scormFind(window.opener):null);" & vbCrLf & _
            "function scormScore(per,status){if(scormAPI){scormAPI.LMSSetValue('cmi.core.score.raw',''+per);scormAPI.LMSSetValue('cmi.core.lesson_status',status);scormAPI.LMSCommit('');}}" & vbCrLf & _
            "if(scormAPI){scormAPI.LMSInitialize('');window.addEventListener('pagehide',function(){if(scormAPI){scormAPI.LMSFinish('');scormAPI=null;}});}" & vbCrLf & _
            "</script>" & vbCrLf
    End Function

    ''' <summary>
    ''' One organisation with one item, launching the single SCO index.html, which lists every
    ''' staged file.
    ''' </summary>
    Private Function ScormManifest(ByVal Folder As String) As XDocument
        Dim Title As String = StripHTML(m_QuizTitle)
        Dim Files = From FileName In Directory.GetFiles(Folder, "*", SearchOption.AllDirectories)
                    Select Replace(Mid(FileName, Len(Folder) + 2), "\", "/")
        Return <?xml version="1.0" encoding="UTF-8"?>
               <manifest identifier="MCQuizManifest" version="1.0">
                   <metadata>
                       <schema>ADL SCORM</schema>
                       <schemaversion>1.2</schemaversion>
                   </metadata>
                   <organizations default="ORG1">
                       <organization identifier="ORG1">
                           <title><%= Title %></title>
                           <item identifier="ITEM1" identifierref="RES1">
                               <title><%= Title %></title>
                           </item>
                       </organization>
                   </organizations>
                   <resources>
                       <resource identifier="RES1" type="webcontent" adlcp:scormtype="sco" href="index.html">
                           <%= From Name In Files Select <file href=<%= Name %>/> %>
                       </resource>
                   </resources>
               </manifest>
    End Function

End Class
