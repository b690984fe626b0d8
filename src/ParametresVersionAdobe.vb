''' <summary>
''' Groups the values that describe one Adobe reader version: a display name, four strings taken
''' from the registry-named parameters, and two integer sizes for hidden zones. The only constructor
''' copies each argument into its matching public field, so the initial empty strings and the
''' defaults of 35 are overwritten on every construction. All fields stay public and can be changed
''' after construction.
''' </summary>
Public Class ParametresVersionAdobe
    Public _nomVersion As String
    Public _RegistreAcrobat_AVGeneral As String = ""
    Public _RegistreAcrobat_InstallPath As String = ""
    Public _RegistreAcrobat_FeatureLockdown As String = ""
    Public _RegistreAcrobat_FeatureLockdown_CServices As String = ""
    Public _ZoneCachanteBoutonBasHeight As Int32 = 35
    Public _ZoneCachanteMenuGaucheWidth As Int32 = 35

    Sub New(ByVal nomVersion As String, ByVal RegistreAcrobat_AVGeneral As String, ByVal RegistreAcrobat_FeatureLockdown As String, ByVal RegistreAcrobat_FeatureLockdown_CServices As String, ByVal RegistreAcrobat_InstallPath As String, ByVal ZoneCachanteBoutonBasHeight As Int32, ByVal ZoneCachanteMenuGaucheWidth As Int32)
        _nomVersion = nomVersion
        _RegistreAcrobat_AVGeneral = RegistreAcrobat_AVGeneral
        _RegistreAcrobat_InstallPath = RegistreAcrobat_InstallPath
        _RegistreAcrobat_FeatureLockdown = RegistreAcrobat_FeatureLockdown
        _RegistreAcrobat_FeatureLockdown_CServices = RegistreAcrobat_FeatureLockdown_CServices
        _ZoneCachanteBoutonBasHeight = ZoneCachanteBoutonBasHeight
        _ZoneCachanteMenuGaucheWidth = ZoneCachanteMenuGaucheWidth
    End Sub
End Class
