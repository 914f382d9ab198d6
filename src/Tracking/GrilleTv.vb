' Holds the race state shown on the TV grid as plain public fields: race name, total and remaining
' time, remaining laps as text, current and previous flag, ranking mode and best-lap text.
Imports Syvivex

Public Class GrilleTv
    Public NomCourse As String = ""
    Public TempsCourse As Integer = 0
    Public TempsCourseRestant As Integer = 0
    Public ToursRestant As String = ""
    Public Enum EnumDrapeauCourse As Integer
        Aucun = 0
        Vert = 1
        Jaune = 2
        Rouge = 3
        Damier = 4
        SecteurJaune = 5
        Arret = 6
    End Enum
    Public Drapeau As EnumDrapeauCourse = EnumDrapeauCourse.Aucun
    ''' <summary>
    ''' Both flag fields start at Aucun, so the current and prior flag can be compared.
    ''' </summary>
    Public DrapeauPrecedent As EnumDrapeauCourse = EnumDrapeauCourse.Aucun
    Public Enum EnumTypeClassement As Integer
        MeilleurTour = 0
        NombreTour = 1
        PointsMax = 2
        PointsMin = 3
        Moyenne3MeilleurTour = 4
        Distance = 5
        HorsChronometrage = 6
    End Enum
    Public TypeClassement As EnumTypeClassement = EnumTypeClassement.MeilleurTour
    Public TexteMeilleurTour As String = ""

End Class
