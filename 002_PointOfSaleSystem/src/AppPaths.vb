Imports System.IO

''' <summary>
''' مسارات موحَّدة لكل الملفات التي يكتبها البرنامج، حتى لا تفشل الكتابة إلى
''' مجلّد التطبيق (Program Files) عند تشغيله بحساب محدود الصلاحيات.
'''
''' يُفصل التخزين إلى مستويات:
'''   • <see cref="MachineFolder"/> : بيانات تشترك فيها كل حسابات الويندوز على
'''                                 الجهاز (النسخ الاحتياطية والإعدادات الخاصة بالجهاز).
'''                                 تُحفظ في <c>%ProgramData%\DeepPOS</c>.
'''   • <see cref="UserFolder"/>  : ما يحقّ لكلّ مستخدم تغييره لنفسه. تُحفظ في
'''                                 <c>%LocalAppData%\DeepPOS</c>.
'''   • <see cref="InstallFolder"/>: مجلّد التثبيت (يُقرأ للبحث عن الملفّات القديمة
'''                                 ويُنسخ منها إلى المستويين الجديدين).
'''
''' المسار الموحَّد لأي ملفّ: <see cref="DataFile"/> / <see cref="UserFile"/>.
''' إن لم يوجد الملف في مكانه الجديد بعد، يُنسخ آلياً من مجلّد التثبيت.
''' </summary>
Public NotInheritable Class AppPaths

    Private Const ProductFolder As String = "DeepPOS"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' مجلّد بيانات الجهاز المشترك بين كل المستخدمين. <c>%ProgramData%\DeepPOS</c>.
    ''' </summary>
    Public Shared ReadOnly Property MachineFolder() As String
        Get
            ' Every read checks for the folder and creates it if missing. Ensure swallows failure,
            ' so the path comes back even when the folder could not be made.
            Return Ensure(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ProductFolder))
        End Get
    End Property

    ''' <summary>
    ''' مجلّد ملفات المستخدم الحالي. <c>%LocalAppData%\DeepPOS</c>.
    ''' </summary>
    Public Shared ReadOnly Property UserFolder() As String
        Get
            Return Ensure(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), ProductFolder))
        End Get
    End Property

    ''' <summary>مجلّد التثبيت (للقراءة ونسخ الملفات القديمة فقط).</summary>
    Public Shared ReadOnly Property InstallFolder() As String
        Get
            Try
                ' Falls back to the AppDomain base directory if this throws.
                Return Application.StartupPath
            Catch ex As System.Exception
                Return AppDomain.CurrentDomain.BaseDirectory
            End Try
        End Get
    End Property

    ''' <summary>
    ''' مسار ملف بيانات على مستوى الجهاز (ProgramData). إن لم يوجد الملف بعد ووُجد
    ''' ملف قديم في مجلّد التثبيت بنفس الاسم أو بالاسم <paramref name="legacyName"/>،
    ''' يُنسخ تلقائياً إلى هنا.
    ''' </summary>
    Public Shared Function DataFile(ByVal name As String, Optional ByVal legacyName As String = Nothing) As String
        ' With no legacyName, the install folder is searched for the same name.
        Return Resolve(MachineFolder, name, If(legacyName, name))
    End Function

    ''' <summary>مسار ملف شخصي (LocalAppData)، مع نفس آلية النسخ من مجلّد التثبيت.</summary>
    Public Shared Function UserFile(ByVal name As String, Optional ByVal legacyName As String = Nothing) As String
        Return Resolve(UserFolder, name, If(legacyName, name))
    End Function

    ''' <summary>مجلّد جاهز داخل ProgramData (مثل مجلّد Backup المحلي).</summary>
    Public Shared Function DataFolder(ByVal name As String) As String
        Return Ensure(Path.Combine(MachineFolder, name))
    End Function

    Private Shared Function Resolve(ByVal root As String, ByVal name As String, ByVal legacyName As String) As String
        Dim target As String = Path.Combine(root, name)
        Try
            ' name may include subfolders, for example "Reports\a.txt", and the subfolder is
            ' created.
            Dim dir As String = Path.GetDirectoryName(target)
            If Not String.IsNullOrEmpty(dir) Then Ensure(dir)
            If Not File.Exists(target) Then
                Dim old As String = Path.Combine(InstallFolder, legacyName)
                ' The copy runs only when the target is missing, and overwrite is False, so an
                ' existing machine or user file is never replaced by the install copy.
                If File.Exists(old) Then File.Copy(old, target, False)
            End If
        Catch ex As System.Exception
            ' Errors are only logged and the target path is still returned, so callers see a
            ' missing file instead of an exception.
            PublicFunctions.Log_Error("AppPaths", "Resolve:" & name, ex)
        End Try
        Return target
    End Function

    Private Shared Function Ensure(ByVal folder As String) As String
        Try
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        Catch ex As System.Exception
            ' قد لا يملك الحساب صلاحية إنشاء المجلّد: نعيد المسار كما هو.
        End Try
        Return folder
    End Function

End Class
