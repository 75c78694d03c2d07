' Lists the categories used to group properties. Each member carries an English and a Greek
' caption through LocalizedTexts, so one enum value serves both display languages.
Namespace Attributes
Public Enum PropertyCategory
	''' <summary>
	''' General is fixed at 0 and each later member takes the next integer. Inserting or reordering
	''' members therefore changes the numeric value of every member after that point.
	''' </summary>
	<LocalizedTexts("Basic data", "Βασικά δεδομένα")> General = 0
	<LocalizedTexts("Floor Layout", "Κάτοψη")> Layout
	<LocalizedTexts("Glass properties for cooling load calculations", "Ιδιότητες υαλοπίνακα για τον υπολογισμό ψυκτικών φορτίων")> Climatisation
	<LocalizedTexts("Appearance", "Εμφάνιση")> Appearance
	<LocalizedTexts("Model/family", "Μοντέλο/Οικογένεια")> ModelAndTable
	<LocalizedTexts("Text", "Κείμενο")> Text
	<LocalizedTexts("Hydraulic calculations", "Υδραυλικοί υπολογισμοί")> Calculations
	<LocalizedTexts("Connections", "Συνδέσεις")> Connections
	<LocalizedTexts("Estimated electrical energy output from PV", "Εκτιμώμενη παραγωγή ηλεκτρικής ενέργειας από Φ/Β")> PVEnergyOutput
	<LocalizedTexts("Fire protection", "Πυρασφάλεια")> FireProtection
	<LocalizedTexts("Pipe tag", "Ετικέτα σωλήνα")> Tag
	<LocalizedTexts("Ground", "Έδαφος")> Ground
	<LocalizedTexts("Geometry", "Γεωμετρία")> Geometry
	<LocalizedTexts("Other", "Λοιπά")> Rest
	<LocalizedTexts("Analysis", "Ανάλυση")> Analysis
	<LocalizedTexts("Drawing", "Σχέδιο")> Drawing
	<LocalizedTexts("Inscriptions", "Επιγραφές")> Inscriptions
	<LocalizedTexts("Specific data", "Ειδικά δεδομένα")> _03_Specific
End Enum
End Namespace
