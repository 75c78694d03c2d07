' Defines the fixed catalogue of cooling-load result items: an enumeration of codes grouped by
' hundreds, bilingual labels, short symbols, group headings and several key lists. Everything is
' Shared and built once when the class is initialized, with no instance state. Heat-gain codes
' (3xx, 4xx) are linked to cooling-load codes (5xx, 6xx) through a correspondence dictionary, and
' some of them also carry an integer in a second dictionary. Topic lists such as people or
' ventilation pick keys across groups. FlatResultsTableKeys assembles an ordered key list from the
' heat gains plus keys supplied by ComponentSummation.
Imports VelmeMex.Applications.SimpleLocalization

Namespace Cooling

  Public Class Component
    ''' <summary>
    ''' Codes are grouped by hundreds: 1xx outside air, 2xx room air, 3xx sensible gains, 4xx latent
    ''' gains, 5xx convective cooling loads, 6xx radiant cooling loads and 7xx totals.
    ''' </summary>
    Public Enum Key As Integer
      ''' <summary>
      ''' Undefined has no entry in any of the dictionaries below, so indexing one of them with it
      ''' throws KeyNotFoundException; use TryGetValue wherever such a key can reach them.
      ''' </summary>
      Undefined = 0

      'A1. Outside conditions
      OA_DBulb = 101
      OA_RH = 102
      OA_W = 103

      'Α2. Room conditions
      ROOM_DBulb = 201
      ROOM_RH = 202
      ROOM_W = 203

      'B1. Instantaeous Sensible Heat Gains
      HG_ROOFS = 301
      HG_SKYLITE_SOLAR = 302
      HG_SKYLITE_CONVECTIVE = 303
      HG_WALLS = 304
      HG_PARTITIONS = 305
      HG_FLOORS = 306
      HG_GLASS_SOLAR = 307
      HG_GLASS_CONVECTIVE = 308
      HG_LIGHTS_CONVECTIVE = 309
      HG_LIGHTS_RADIANT = 310
      HG_PEOPLE_CONVECTIVE = 311
      HG_PEOPLE_RADIANT = 312
      HG_MISCEL_CONVECTIVE = 313
      HG_MISCEL_RADIANT = 314
      HG_VENTIL_SENSIBLE = 315
      HG_INFILT_SENSIBLE = 316

      'B2. Instantaeous Latent Heat Gains
      HG_PEOPLE_LATENT = 401
      HG_MISCEL_LATENT = 402
      HG_VENTIL_LATENT = 403
      HG_INFILT_LATENT = 404

      'C1. Cooling load from convective heat gains
      CL_SKYLITE_CONVECTIVE = 501
      CL_GLASS_CONVECTIVE = 502
      CL_LIGHTS_CONVECTIVE = 503
      CL_PEOPLE_CONVECTIVE = 504
      CL_MISCEL_CONVECTIVE = 505
      CL_VENTIL = 506
      CL_INFILT = 507

      'C2. Cooling load from radiant heat gains
      CL_SKYLITE_SOLAR = 601
      CL_GLASS_SOLAR = 602
      CL_ROOFS = 603
      CL_PARTITIONS = 604
      CL_FLOORS = 605
      CL_WALLS = 606
      CL_LIGHTS_RADIANT = 607
      CL_PEOPLE_RADIANT = 608
      CL_MISCEL_RADIANT = 609

      'Totals
      CL_TOTAL2_SENSIBLE = 701
      CL_TOTAL3_LATENT = 702
      CL_TOTAL4_COIL = 703
    End Enum

    ''' <summary>
    ''' Labels are built by L once, during shared initialization, so they keep whatever language L
    ''' produced at that moment. Every enum member except Undefined has an entry. The numbering
    ''' prefix restarts within each group (B1 runs 1 to 11 with sub-items such as 6.1 and 6.2), so a
    ''' label is unique only together with its group heading; the three totals carry no prefix.
    ''' </summary>
    Public Shared Names As New Dictionary(Of Key, String) From {
      {Key.OA_DBulb, $"1. {L("Dry bulb temperature", "Θερμοκρασία ξηρού βολβού")}"}, {Key.OA_RH, $"2. {L("Relative humidity", "Σχετική υγρασία")}"}, {Key.OA_W, $"3. {L("Absolute humidity", "Απόλυτη υγρασία")}"},' Outside conditions
      {Key.ROOM_DBulb, $"1. {L("Dry bulb temperature", "Θερμοκρασία ξηρού βολβού")}"}, {Key.ROOM_RH, $"2. {L("Relative humidity", "Σχετική υγρασία")}"}, {Key.ROOM_W, $"3. {L("Absolute humidity", "Απόλυτη υγρασία")}"},' Inside conditions
      {Key.HG_ROOFS, $"1. {L("Roof", "Οροφή")}"}, {Key.HG_SKYLITE_SOLAR, $"2.1. {L("Skylite-solar", "Φεγγίτες-ακτινοβολία")}"}, {Key.HG_SKYLITE_CONVECTIVE, $"2.2. {L("Skylite-convective", "Φεγγίτες-συναγωγή")}"},  {Key.HG_WALLS, $"3. {L("External walls", "Εξωτερικοί τοίχοι")}"}, {Key.HG_PARTITIONS, $"4. {L("Internal walls", "Εσωτερικοί τοίχοι")}"}, ' Heat Gains 1-4
      {Key.HG_FLOORS, $"5. {L("Exposed floor", "Δάπεδα PILOTIS")}"}, ' Heat Gains 5
      {Key.HG_GLASS_SOLAR, $"6.1 {L("Glass-solar", "Υαλοστάσια-ακτινοβολία")}"}, {Key.HG_GLASS_CONVECTIVE, $"6.2 {L("Glass-convective", "Υαλοστάσια-συναγωγή")}"}, ' Heat Gains 6
      {Key.HG_LIGHTS_CONVECTIVE, $"7.1 {L("Lights-convective", "Φώτα-συναγωγή")}"}, {Key.HG_LIGHTS_RADIANT, $"7.2 {L("Lights-radiant", "Φώτα-ακτινοβολία")}"}, ' Heat Gains 7
      {Key.HG_PEOPLE_CONVECTIVE, $"8.1 {L("People-convective", "Άνθρωποι-συναγωγή")}"}, {Key.HG_PEOPLE_RADIANT, $"8.2 {L("People-radiant", "Άνθρωποι-ακτινοβολία")}"}, ' Heat Gains 8
      {Key.HG_MISCEL_CONVECTIVE, $"9.1 {L("Miscellaneous-convective", "Συσκευές-συναγωγή")}"}, {Key.HG_MISCEL_RADIANT, $"9.2 {L("Miscellaneous-radiant", "Συσκευές-ακτινοβολία")}"}, ' Heat Gains 9
      {Key.HG_VENTIL_SENSIBLE, $"10. {L("Ventilation", "Ηθελημένος αερισμός (ventilation)")}"}, {Key.HG_INFILT_SENSIBLE, $"11. {L("Infiltration", "Αθέλητος αερισμός (Infiltration)")}"}, 'Heat Gains 10-11
      {Key.HG_PEOPLE_LATENT, $"1. {L("People", "Άνθρωποι")}"}, {Key.HG_MISCEL_LATENT, $"2. {L("Miscellaneous", "Συσκευές")}"}, {Key.HG_VENTIL_LATENT, $"3. {L("Ventilation", "Ηθελημένος αερισμός (ventilation)")}"}, {Key.HG_INFILT_LATENT, $"4. {L("Infiltration", "Αθέλητος αερισμός (Infiltration)")}"},
      {Key.CL_SKYLITE_CONVECTIVE, $"1. {L("Skylite-convective", "Φεγγίτες-συναγωγή")}"}, {Key.CL_GLASS_CONVECTIVE, $"2. {L("Glass-convective", "Υαλοστάσια-συναγωγή")}"}, {Key.CL_LIGHTS_CONVECTIVE, $"3. {L("Lights-convective", "Φώτα-συναγωγή")}"}, {Key.CL_PEOPLE_CONVECTIVE, $"4. {L("People-convective", "Άνθρωποι-συναγωγή")}"}, {Key.CL_MISCEL_CONVECTIVE, $"5. {L("Miscellaneous-convective", "Συσκευές-συναγωγή")}"}, {Key.CL_VENTIL, $"6. {L("Ventilation", "Ηθελημένος αερισμός (ventilation)")}"}, {Key.CL_INFILT, $"7. {L("Infiltration", "Αθέλητος αερισμός (Infiltration)")}"},
      {Key.CL_SKYLITE_SOLAR, $"1. {L("Skylite-solar", "Φεγγίτες-ακτινοβολία")}"}, {Key.CL_GLASS_SOLAR, $"2. {L("Glass-solar", "Υαλοστάσια-ακτινοβολία")}"}, {Key.CL_ROOFS, $"3. {L("Roof", "Οροφή")}"}, {Key.CL_PARTITIONS, $"4. {L("Internal walls", "Εσωτερικοί τοίχοι")}"}, {Key.CL_FLOORS, $"5. {L("Exposed floor", "Δάπεδα PILOTIS")}"}, {Key.CL_WALLS, $"6. {L("External walls", "Εξωτερικοί τοίχοι")}"}, {Key.CL_LIGHTS_RADIANT, $"7. {L("Lights-radiant", "Φώτα-ακτινοβολία")}"}, {Key.CL_PEOPLE_RADIANT, $"8. {L("People-radiant", "Άνθρωποι-ακτινοβολία")}"}, {Key.CL_MISCEL_RADIANT, $"9. {L("Miscellaneous-radiant", "Συσκευές-ακτινοβολία")}"},
      {Key.CL_TOTAL2_SENSIBLE, L("Total Sensible space cooling load (RSH)", "Ολικό Αισθητό Ψυκτικό φορτίο χώρου (RSH)")},
      {Key.CL_TOTAL3_LATENT, L("Total Latent space cooling load (RLH)", "Ολικό Λανθάνον Ψυκτικό φορτίο χώρου (RLH)")}, {Key.CL_TOTAL4_COIL, L("Total Coil Cooling load", "Ολικό Ψυκτικό φορτίο στοιχείου (Coil)")}
    }

    ''' <summary>
    ''' Only the condition keys and the 5xx/6xx cooling-load keys have symbols; heat-gain keys and
    ''' totals are absent, so look-ups for them must tolerate a missing key. Unlike Names, these
    ''' strings are not localized.
    ''' </summary>
    Public Shared Symbols As New Dictionary(Of Key, String) From {
      {Key.OA_DBulb, "OADBulb"}, {Key.OA_RH, "OARH"}, {Key.OA_W, "OAW"},  ' Outside conditions
      {Key.ROOM_DBulb, "RMDBulb"}, {Key.ROOM_RH, "RMRH"}, {Key.ROOM_W, "RMW"},  ' Inside conditions
      {Key.CL_SKYLITE_CONVECTIVE, "Qsky,con"}, {Key.CL_GLASS_CONVECTIVE, "Qglass,con"}, {Key.CL_LIGHTS_CONVECTIVE, "Qlite,con"}, {Key.CL_PEOPLE_CONVECTIVE, "Qpeop,con"}, {Key.CL_MISCEL_CONVECTIVE, "Qmisc,con"}, {Key.CL_VENTIL, "Qvent"}, {Key.CL_INFILT, "Qinfi"},
      {Key.CL_SKYLITE_SOLAR, "Qsky,sol"}, {Key.CL_GLASS_SOLAR, "Qglass,sol"}, {Key.CL_ROOFS, "Qroof"}, {Key.CL_PARTITIONS, "Qparti"}, {Key.CL_FLOORS, "Qfloor"}, {Key.CL_WALLS, "Qwall"}, {Key.CL_LIGHTS_RADIANT, "Qlite,rad"}, {Key.CL_PEOPLE_RADIANT, "Qpeop,rad"}, {Key.CL_MISCEL_RADIANT, "Qmisc,rad"}
    }

    ''' <summary>
    ''' The integer keys 1 to 7 are not Key values but line up with the hundreds digit of the enum
    ''' codes, e.g. ROOM_RH = 202 gives 202 \ 100 = 2, the A2 heading, and HG_WALLS = 304 gives 3,
    ''' the B1 heading.
    ''' </summary>
    Public Shared GroupNames As New Dictionary(Of Integer, String) From {
      {1, L("A1. Outside air conditions", "Α1. Συνθήκες εξωτερικού αέρα")}, {2, L("A2. Room air conditions", "Α2. Συνθήκες αέρα δωματίου")}, {3, L("B1. Instantaneous Sensible heat gains", "Β1. Στιγμιαία Αισθητά θερμικά κέρδη")},
      {4, L("B2. Instantaneous Latent heat gains", "Β2. Στιγμιαία Λανθάνοντα θερμικά κέρδη")}, {5, L("C1. Cooling load from convective heat gains", "Γ1. Ψυκτικά φορτία από θερμικά κέρδη με συναγωγή")},
      {6, L("C2. Cooling load from radiant heat gains", "Γ2. Ψυκτικά φορτία από θερμικά κέρδη με ακτινοβολία")},
      {7, L("Totals", "Σύνολα")}
    }

    ''' <summary>
    ''' All 20 heat-gain keys, the 16 sensible ones (3xx) followed by the 4 latent ones (4xx), in
    ''' enum order; FlatResultsTableKeys begins its result with exactly this order.
    ''' </summary>
    Public Shared HeatGainKeys() As Component.Key = {
        Key.HG_ROOFS, Key.HG_SKYLITE_SOLAR, Key.HG_SKYLITE_CONVECTIVE, Key.HG_WALLS, Key.HG_PARTITIONS, Key.HG_FLOORS,
        Key.HG_GLASS_SOLAR, Key.HG_GLASS_CONVECTIVE, Key.HG_LIGHTS_CONVECTIVE, Key.HG_LIGHTS_RADIANT, Key.HG_PEOPLE_CONVECTIVE, Key.HG_PEOPLE_RADIANT,
        Key.HG_MISCEL_CONVECTIVE, Key.HG_MISCEL_RADIANT, Key.HG_VENTIL_SENSIBLE, Key.HG_INFILT_SENSIBLE, Key.HG_PEOPLE_LATENT, Key.HG_MISCEL_LATENT,
        Key.HG_VENTIL_LATENT, Key.HG_INFILT_LATENT
    }
    ''' <summary>
    ''' Maps each of the 16 sensible heat gains to its cooling-load key; latent gains have no entry.
    ''' Roofs, walls, partitions and floors map into the 6xx radiant group, while ventilation and
    ''' infiltration map into the 5xx convective group, so the target group is fixed here, not by
    ''' the wording of the gain's name.
    ''' </summary>
    Public Shared HeatGainToCoolingLoadCorrespondenceDictionary As New Dictionary(Of Key, Key) From {
        {Key.HG_SKYLITE_CONVECTIVE, Key.CL_SKYLITE_CONVECTIVE}, {Key.HG_GLASS_CONVECTIVE, Key.CL_GLASS_CONVECTIVE}, {Key.HG_LIGHTS_CONVECTIVE, Key.CL_LIGHTS_CONVECTIVE}, {Key.HG_PEOPLE_CONVECTIVE, Key.CL_PEOPLE_CONVECTIVE}, {Key.HG_MISCEL_CONVECTIVE, Key.CL_MISCEL_CONVECTIVE},
        {Key.HG_VENTIL_SENSIBLE, Key.CL_VENTIL}, {Key.HG_INFILT_SENSIBLE, Key.CL_INFILT}, {Key.HG_PARTITIONS, Key.CL_PARTITIONS}, {Key.HG_ROOFS, Key.CL_ROOFS},
{Key.HG_FLOORS, Key.CL_FLOORS}, {Key.HG_WALLS, Key.CL_WALLS}, {Key.HG_GLASS_SOLAR, Key.CL_GLASS_SOLAR}, {Key.HG_SKYLITE_SOLAR, Key.CL_SKYLITE_SOLAR},
{Key.HG_LIGHTS_RADIANT, Key.CL_LIGHTS_RADIANT}, {Key.HG_PEOPLE_RADIANT, Key.CL_PEOPLE_RADIANT}, {Key.HG_MISCEL_RADIANT, Key.CL_MISCEL_RADIANT}
    }
    ''' <summary>
    ''' Holds exactly the nine gains whose target above lies in the 6xx group; gains mapped to 5xx
    ''' targets are absent, so check presence before indexing. Values are 2 for the four envelope
    ''' surfaces, 4 for lights radiant and 1 for the remaining keys.
    ''' </summary>
    Public Shared HeatGainToCoolingLoadThroughRTFDictionary As New Dictionary(Of Key, Integer) From {
       {Key.HG_PARTITIONS, 2}, {Key.HG_ROOFS, 2}, {Key.HG_FLOORS, 2}, {Key.HG_WALLS, 2}, {Key.HG_GLASS_SOLAR, 1}, {Key.HG_SKYLITE_SOLAR, 1}, {Key.HG_LIGHTS_RADIANT, 4}, {Key.HG_PEOPLE_RADIANT, 1}, {Key.HG_MISCEL_RADIANT, 1}
    }
    ''' <summary>
    ''' Mixes heat-gain and cooling-load keys for the envelope and glazing items; unlike the people
    ''' and miscellaneous lists it contains no latent key.
    ''' </summary>
    Public Shared ExternalLoadsKeys() As Component.Key = {
       Key.HG_ROOFS, Key.HG_SKYLITE_SOLAR, Key.HG_SKYLITE_CONVECTIVE, Key.HG_WALLS, Key.HG_PARTITIONS, Key.HG_FLOORS, Key.HG_GLASS_SOLAR, Key.HG_GLASS_CONVECTIVE, Key.CL_SKYLITE_CONVECTIVE, Key.CL_GLASS_CONVECTIVE, Key.CL_SKYLITE_SOLAR, Key.CL_GLASS_SOLAR, Key.CL_ROOFS, Key.CL_PARTITIONS, Key.CL_FLOORS, Key.CL_WALLS
   }
    ''' <summary>
    ''' Includes the latent people gain, which has no cooling-load counterpart in the correspondence
    ''' dictionary, so this list has three heat-gain keys but only two cooling-load keys.
    ''' </summary>
    Public Shared PeopleLoadsKeys() As Component.Key = {
       Key.HG_PEOPLE_CONVECTIVE, Key.HG_PEOPLE_RADIANT, Key.HG_PEOPLE_LATENT, Key.CL_PEOPLE_CONVECTIVE, Key.CL_PEOPLE_RADIANT
   }
    Public Shared LightsLoadsKeys() As Component.Key = {
       Key.HG_LIGHTS_CONVECTIVE, Key.HG_LIGHTS_RADIANT, Key.CL_LIGHTS_CONVECTIVE, Key.CL_LIGHTS_RADIANT
   }
    ''' <summary>
    ''' Same shape as the people list: convective, radiant and latent gains, then only the
    ''' convective and radiant cooling loads.
    ''' </summary>
    Public Shared MiscellaneousLoadsKeys() As Component.Key = {
       Key.HG_MISCEL_CONVECTIVE, Key.HG_MISCEL_RADIANT, Key.HG_MISCEL_LATENT, Key.CL_MISCEL_CONVECTIVE, Key.CL_MISCEL_RADIANT
   }
    ''' <summary>
    ''' Begins with all six outside and room condition keys; InfiltrationLoadsKeys begins with the
    ''' same six, so a key can belong to more than one topic list.
    ''' </summary>
    Public Shared VentilationLoadsKeys() As Component.Key = {
       Key.OA_DBulb, Key.OA_RH, Key.OA_W, Key.ROOM_DBulb, Key.ROOM_RH, Key.ROOM_W, Key.HG_VENTIL_SENSIBLE, Key.HG_VENTIL_LATENT, Key.CL_VENTIL
   }
    Public Shared InfiltrationLoadsKeys() As Component.Key = {
       Key.OA_DBulb, Key.OA_RH, Key.OA_W, Key.ROOM_DBulb, Key.ROOM_RH, Key.ROOM_W, Key.HG_INFILT_SENSIBLE, Key.HG_INFILT_LATENT, Key.CL_INFILT
   }

    ''' <summary>
    ''' Builds a new array on each call: heat gains first, then the keys listed by
    ''' GetTotal2().KeysToSum, then CL_VENTIL, which GetTotal4() sums into the coil load.
    ''' </summary>
    Public Shared Function FlatResultsTableKeys() As Component.Key()

      ' Concat keeps order and does not remove duplicates, so a key found both in HeatGainKeys and
      ' in KeysToSum would appear twice; GetTotal2() is invoked anew on every call, and ToArray
      ' forces the lazy sequence into the returned array.
      Return HeatGainKeys.Concat(ComponentSummation.GetTotal2().KeysToSum).Concat({Key.CL_VENTIL}).ToArray()

    End Function

  End Class

End Namespace
