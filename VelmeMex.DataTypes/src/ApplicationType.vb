''' <summary>
''' Programs of the family by their Id (Application.Current.Id), as the parts that tell them apart
''' name them. Neither program is in this code: their numbers are none of the programs that are
''' (20–37, 40–42, 54, 59, 60), so the checks that name them are false in HeatingDesign and
''' ElectricalDesign.
''' </summary>
Public Class ApplicationType

    Public Enum Application
        ''' <summary>The program whose wall tool offers the concrete-percentage (Φ.Ο.) button.</summary>
        UIS = 38
        ''' <summary>The program whose products library shows pressure drops in mbar, water flows in kg/s and weights per length in kg/m.</summary>
        Belvodor = 39
    End Enum

    Public Const UIS As Application = Application.UIS

End Class
