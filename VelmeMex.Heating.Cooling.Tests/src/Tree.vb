' Checks the text rendering of CoolingLoadTree against full expected trees in English and Greek,
' both with no rooms and after rooms are drawn. GetTreeTextualRepresentation turns the tree into
' box-drawn lines, and the comparison trims both sides first. The empty-rooms test draws rooms
' through the architectural helpers and marks some as not air-conditioned. It then expects load
' nodes only under the conditioned rooms and finally visits every node.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Architectural.Tests.Abbreviations

<TestClass()>
Public Class Tree

    <ClassInitializeAttribute()>
    Public Shared Sub Init(ByVal testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        Heating.Tests.Abbreviations.TestInitialize()
    End Sub

    <TestMethod()>
    Public Sub CoolingLoadTree_NoRooms()
        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        Dim txtTree = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("CoolingLoadTree")
        ' Without rooms the zone Flat 1 still has its five summary nodes, and the non
        ' air-conditioned node has no children.
        Dim expectedTree_GRtext = "
Κλιματισμός
├─Ρυθμίσεις έργου
├─Χρονοπρογράμματα έργου
├─Τοπικά σκίαστρα έργου
├─Ρυθμίσεις ψυχρομετρικού χάρτη
├─Διαμέρισμα 1, Split_Units
│ ├─Κορυφές φορτίων ζώνης
│ ├─Διαγράμματα φορτίων ζώνης
│ ├─Θ.Κέρδη-Ψ.Φορτία 24ώρου zώνης
│ ├─Συγκεντρωτικά δωματίων ζώνης
│ └─Ψυχρομετρία ζώνης
└─Μη κλιματιζόμενοι χώροι"
        Dim expectedTree_ENtext = "
Climatisation
├─Project settings
├─Project schedules
├─Project local shadings
├─Psychrometric chart settings
├─Flat 1, Split_Units
│ ├─Zone load peaks
│ ├─Zone load profiles
│ ├─Zone 24hours H.Gains-C.Loads
│ ├─Zone rooms Summary
│ └─Zone psychrometry
└─Non air conditioned spaces"
        ' Both literals hold the same tree, one in each language, and they are passed to L with
        ' the English text first.
        Dim expectedTree = L(expectedTree_ENtext, expectedTree_GRtext)
        ' Trimming both sides drops the line break that opens each literal, along with any
        ' whitespace around the rendering.
        Assert.AreEqual(expectedTree.Trim, txtTree.Trim)
    End Sub

    <TestMethod()>
    Public Sub CoolingLoadTree_EmptyRooms()
        'Draw 5 empty rooms
        Architectural.Tests.Abbreviations.ClickRoomTool()
        ' The last two numbers match the floor areas in the expected tree: 10×10 gives Af=100,0
        ' m², 5×5 gives 25,0 and 3×3 gives 9,0. The first numbers 0, 11, 17, 21 and 30 keep the
        ' boxes apart, so the first spans 0 to 10 and the second starts at 11.
        Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10, True, True)
        Architectural.Tests.Abbreviations.ClickBoxPoints(11, 0, 5, 5, True, True)
        Architectural.Tests.Abbreviations.ClickBoxPoints(17, 0, 3, 3, True, True)
        Architectural.Tests.Abbreviations.ClickBoxPoints(21, 0, 5, 5, True, True)
        Architectural.Tests.Abbreviations.ClickBoxPoints(30, 0, 3, 3, True, True)
        ' With five rooms drawn, Skip(3) leaves the fourth and fifth. Room 4 and Room 5 therefore
        ' appear under the non air-conditioned node without load children, while Rooms 1 to 3 stay
        ' under Ground floor.
        bld.Rooms.Skip(3).ToList.ForEach(Sub(r) r.IsAirConditioned = False)

        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        Dim txtTree = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("CoolingLoadTree")
        ' Per-room figures scale with floor area: 100 m² gives 20 persons, 200 W lighting and 200
        ' W miscellaneous, while 9 m² gives 2 persons and 18 W each.
        Dim expectedTreeGR =
"
Κλιματισμός
├─Ρυθμίσεις έργου
├─Χρονοπρογράμματα έργου
├─Τοπικά σκίαστρα έργου
├─Ρυθμίσεις ψυχρομετρικού χάρτη
├─Διαμέρισμα 1, Split_Units
│ ├─Κορυφές φορτίων ζώνης
│ ├─Διαγράμματα φορτίων ζώνης
│ ├─Θ.Κέρδη-Ψ.Φορτία 24ώρου zώνης
│ ├─Συγκεντρωτικά δωματίων ζώνης
│ ├─Ψυχρομετρία ζώνης
│ └─Ισόγειο
│   ├─Δωμάτιο 1, Af=100,0 m², RSH=0 W, RLH=0 W
│   │ ├─Εξωτερικά φορτία δωματίου, ΣAk=0,00 m²
│   │ ├─Άνθρωποι δωματίου, A=20 άτομα
│   │ ├─Φωτισμός δωματίου, P=200 W
│   │ ├─Συμπληρωματικά δωματίου, S=200 W, L=0 W
│   │ ├─Ηθελημένος αερισμός δωματίου, OA=34,0 m³/h
│   │ ├─Αθέλητος αερισμός δωματίου, OAinf=34,0 m³/h
│   │ └─Θ.Κέρδη-Ψ.Φορτία 24ώρου δωματίου
│   ├─Δωμάτιο 2, Af=25,0 m², RSH=0 W, RLH=0 W
│   │ ├─Εξωτερικά φορτία δωματίου, ΣAk=0,00 m²
│   │ ├─Άνθρωποι δωματίου, A=5 άτομα
│   │ ├─Φωτισμός δωματίου, P=50 W
│   │ ├─Συμπληρωματικά δωματίου, S=50 W, L=0 W
│   │ ├─Ηθελημένος αερισμός δωματίου, OA=8,0 m³/h
│   │ ├─Αθέλητος αερισμός δωματίου, OAinf=8,0 m³/h
│   │ └─Θ.Κέρδη-Ψ.Φορτία 24ώρου δωματίου
│   └─Δωμάτιο 3, Af=9,0 m², RSH=0 W, RLH=0 W
│     ├─Εξωτερικά φορτία δωματίου, ΣAk=0,00 m²
│     ├─Άνθρωποι δωματίου, A=2 άτομα
│     ├─Φωτισμός δωματίου, P=18 W
│     ├─Συμπληρωματικά δωματίου, S=18 W, L=0 W
│     ├─Ηθελημένος αερισμός δωματίου, OA=3,0 m³/h
│     ├─Αθέλητος αερισμός δωματίου, OAinf=3,0 m³/h
│     └─Θ.Κέρδη-Ψ.Φορτία 24ώρου δωματίου
└─Μη κλιματιζόμενοι χώροι
  ├─Δωμάτιο 4
  └─Δωμάτιο 5"

        Dim expectedTreeEN =
"
Climatisation
├─Project settings
├─Project schedules
├─Project local shadings
├─Psychrometric chart settings
├─Flat 1, Split_Units
│ ├─Zone load peaks
│ ├─Zone load profiles
│ ├─Zone 24hours H.Gains-C.Loads
│ ├─Zone rooms Summary
│ ├─Zone psychrometry
│ └─Ground floor
│   ├─Room 1, Af=100,0 m², RSH=0 W, RLH=0 W
│   │ ├─Room External loads, ΣAk=0,00 m²
│   │ ├─Room People, A=20 persons
│   │ ├─Room Lighting, P=200 W
│   │ ├─Room Miscellaneous, S=200 W, L=0 W
│   │ ├─Room Ventilation, OA=34,0 m³/h
│   │ ├─Room Infiltration, OAinf=34,0 m³/h
│   │ └─Room 24hours H.Gains-C.Loads
│   ├─Room 2, Af=25,0 m², RSH=0 W, RLH=0 W
│   │ ├─Room External loads, ΣAk=0,00 m²
│   │ ├─Room People, A=5 persons
│   │ ├─Room Lighting, P=50 W
│   │ ├─Room Miscellaneous, S=50 W, L=0 W
│   │ ├─Room Ventilation, OA=8,0 m³/h
│   │ ├─Room Infiltration, OAinf=8,0 m³/h
│   │ └─Room 24hours H.Gains-C.Loads
│   └─Room 3, Af=9,0 m², RSH=0 W, RLH=0 W
│     ├─Room External loads, ΣAk=0,00 m²
│     ├─Room People, A=2 persons
│     ├─Room Lighting, P=18 W
│     ├─Room Miscellaneous, S=18 W, L=0 W
│     ├─Room Ventilation, OA=3,0 m³/h
│     ├─Room Infiltration, OAinf=3,0 m³/h
│     └─Room 24hours H.Gains-C.Loads
└─Non air conditioned spaces
  ├─Room 4
  └─Room 5"

        Dim expectedTree = L(expectedTreeEN, expectedTreeGR)
        Assert.AreEqual(expectedTree.Trim, txtTree.Trim)

        ' Every node in the flattened tree is selected by name in turn. Nothing is asserted here,
        ' so the test passes when none of the selections throws.
        Dim tns = VelmeMex.Tests.Abbreviations.GetTreeNodesFlattened("CoolingLoadTree")
        For Each tn In tns
            VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", tn.Name)
        Next
    End Sub
End Class
