Option Explicit On
Imports VelmeMex.Heating
Namespace Global.VelmeMex.Calculations
''' <summary>
''' Checks one flue chimney and the appliances attached to it. Inputs are read from a chimney
''' DataRow and an appliances DataTable, and every result is written back into columns of those
''' rows.
''' </summary>
Public Class Chimney
#Region "Constants"
    Public Const SH As Single = 0.5          'Thickness of smoke gas mirrors [m]
    ''' <summary>
    ''' SE multiplies every friction and fitting loss, in PR_V and PR_j alike. SEGV multiplies only
    ''' the dynamic-pressure change PG_V.
    ''' </summary>
    Public Const SE As Single = 1.5          'Resistance coefficient of unevenness of channel length 
    Public Const SEGV As Single = 1          'Resistance coefficient of unevenness, ratio increase of losses 
    Public Const aa_V As Single = 8         'Heat transfer coefficient of external surface [W/m2*K] 
    Public Const pLo As Single = 97000       'Ground pressure [Pa]
    ''' <summary>
    ''' RL is used both for outside air and as the base from which each appliance's flue-gas Rgas is
    ''' scaled.
    ''' </summary>
    Public Const RL As Single = 288          'Uniform gas constant [J/kg*K] 
    Public Const g As Single = 9.81         'Acceleration due to gravity [m/s2]
#End Region
#Region "Enumarations"
    Public Enum CrossSection
        Circular
        Rectangle
    End Enum
    Public Enum Position
        External
        Internal
    End Enum
    Public Enum Fuel
        HeatingOil
        NaturalGas
        LiquidGas
    End Enum
    ''' <summary>
    ''' OFF and any unlisted value set pB to 0, which makes Qf and m zero, so the appliance adds no
    ''' flow.
    ''' </summary>
    Public Enum ApparatusOutput
        Nominal
        Lowest
        OFF
    End Enum
    ''' <summary>
    ''' Read from pW_MODE. OldType selects the Table B2 estimate and EN13384 selects the
    ''' manufacturer's pW.
    ''' </summary>
    Public Enum CalculationMode
        OldType
        EN13384
    End Enum
#End Region
#Region "Structures"
    ''' <summary>
    ''' S1..S3 are layer thicknesses from the inside out, with lamda1..lamda3 their conductivities,
    ''' in the same order used to build Dh1..Dh3.
    ''' </summary>
    Public Structure ChimneyConstruction
        Public Shape_Index As CrossSection
        Public D, W1, W2 As Single
        Public S1_Name As String
        Public S1, Lamda1 As Single
        Public S2_Name As String
        Public S2, Lamda2 As Single
        Public S3_Name As String
        Public S3, Lamda3 As Single
    End Structure

#End Region
#Region "Methods"
    ''' <summary>
    ''' Returns the wall's thermal resistance referred to the inner diameter: the sum of
    ''' dh/(2*lamda)*ln(outer/inner) over each layer. A layer whose conductivity or diameters are
    ''' not positive adds nothing. Returns 0 when dh &lt;= 0. Example: dh = 0.2, Dh1 = 0.3, lamda1 =
    ''' 0.1 gives 1*ln(1.5) = 0.405.
    ''' </summary>
    Public Function FindChimneyThermalResistance(dh As Single, Dh1 As Single, Dh2 As Single, Dh3 As Single, lamda1 As Single, lamda2 As Single, lamda3 As Single) As Single
        If dh <= 0 Then Return 0
        Dim lamda_reverse As Single
        If lamda1 > 0 And Dh1 > 0 Then
            lamda_reverse = dh / (2 * lamda1) * System.Math.Log(Dh1 / dh)
        End If
        If lamda2 > 0 And Dh2 > 0 And Dh1 > 0 Then
            lamda_reverse = lamda_reverse + dh / (2 * lamda2) * System.Math.Log(Dh2 / Dh1)
        End If
        If lamda3 > 0 And Dh3 > 0 And Dh2 > 0 Then
            lamda_reverse = lamda_reverse + dh / (2 * lamda3) * System.Math.Log(Dh3 / Dh2)
        End If
        Return lamda_reverse
    End Function
    ''' <summary>
    ''' Work order matters. First come the chimney geometry and class. Then one pass over the
    ''' appliances, in view order, mixes each flow into the running totals of the row before it. A
    ''' second pass needs every row's density and velocity from the first pass.
    ''' </summary>
    Public Sub CalculateChimneyEN13384(rowChimney As DataRow, appliances As DataTable)
        Dim D As Single = CSng(rowChimney("D"))
        Dim W1 As Single = CSng(rowChimney("W1"))
        Dim W2 As Single = CSng(rowChimney("W2"))

        Dim S1 As Single = CSng(rowChimney("S1"))
        Dim S2 As Single = CSng(rowChimney("S2"))
        Dim S3 As Single = CSng(rowChimney("S3"))

        Dim lamda1 As Single = CSng(rowChimney("lamda1"))
        Dim lamda2 As Single = CSng(rowChimney("lamda2"))
        Dim lamda3 As Single = CSng(rowChimney("lamda3"))

        Dim r As Single = CSng(rowChimney("r"))                     'r - Roughness of the chimney [m]
        Dim z As Single = CSng(rowChimney("z"))
        Dim thita_L As Single = CSng(rowChimney("thita_L")) + 273   'thita_L - Temperature of the outside air [K]
        Dim thita_u As Single = CSng(rowChimney("thita_u"))
        Dim thita_uo As Single = CSng(rowChimney("thita_uo"))
        Dim pWind As Single = CSng(rowChimney("pWind"))
        ' Barometric reduction of pLo with height z, using thita_L in K. Example: z = 500, thita_L
        ' = 288 gives exp(-0.0591) = 0.9426, so PL ≈ 91430 Pa. At z = 0, PL = 97000.
        Dim PL As Single = pLo * System.Math.Exp(-g * z / (RL * thita_L))   'pL - Pressure of the outside air [Pa]
        ' Example: 97000 / (288*288) = 1.17 kg/m3.
        Dim dL As Single = PL / (RL * thita_L)                      'dL - Density of external air [kg/m3]

        Dim alpha_a As Single         'Heat transfer coefficient of external surface [W/m2*K] 
        Dim j As Integer

        Dim d_W As Single             'd - Diameter of the boiler pipe [m]
        Dim d_V As Single             'd - input channel [m]
        Dim U_W As Single             'U - Water heater perimeter [m]
        Dim U_V As Single             'U - Inlet channel perimeter [m]
        Dim U As Single               'U - Chimney perimeter [m]
        Dim A_W As Single             'A - Water heater cross-sectional area [m2]
        Dim A_V As Single             'A - Input channel cross-sectional area [m2]
        Dim A As Single               'A - Chimney cross-sectional area [m2]
        Dim dh_W As Single            'dh - hydraulic diameter of water heater
        Dim Dh_V As Single            'dh - hydraulic diameter of the intake channel
        Dim Dh As Single              'dh - hydraulic diameter of the chimney
        Dim Dh1_V As Single           'Dh1 - Intake channel [m]
        Dim Dh1 As Single             'Dh1 - Chimney [m]
        Dim Dh2_V As Single           'Dh2 - Intake channel [m]
        Dim Dh2 As Single             'Dh2 - Chimney [m]
        Dim Dh3_V As Single           'Dh3 - Intake channel [m]
        Dim Dh3 As Single             'Dh3 - Chimney [m]
        Dim Dha_V As Single           'Dha - Outer diameter of the intake channel [m]
        Dim Dha As Single             'Dha - Outer diameter of the chimney [m]
        Dim thita_v As Single         'Initial temperature of the combustion gases in the intake channel [K]

        Dim DpB As Single
        Dim PW As Single              'PR - Calculated displacement pressure of the boiler 
        Dim thita_W As Single
        Dim dm_W As Single            'dm - density of combustion products of the boiler pipe [kg/m3]
        Dim wm_W As Single            'wm - Combustion product speed of the boiler pipe [m/s]

        Dim dm_j As Single            'Density of the combustion products [kg/m3]
        Dim wm_j As Single            'Speed of the combustion products [m/s]
        Dim psi_hr_j As Single        'psi_hr - Coefficient of losses in rough pipes [-]
        Dim L_j As Single
        Dim SUM_Z_j As Single
        Dim PH_j As Single
        Dim PR_j As Single
        Dim PG_j As Single
        Dim Pz As Single
        Dim sumPH_j As Single
        Dim wL As Single
        Dim thita As Single

        Dim Shape_Index As CrossSection = CType(rowChimney("SHAPE_INDEX"), CrossSection)
        Select Case Shape_Index
            Case CrossSection.Circular
                ' 0.785398... is pi/4, so A = pi*D^2/4.
                A = 0.7853981633974483 * D ^ 2
                U = 3.141592653589793 * D
                Dh = D
            Case Else
                A = W1 * W2
                U = 2 * (W1 + W2)
                ' Example: W1 = 0.2 and W2 = 0.3 give A = 0.06, U = 1.0, Dh = 0.24.
                Dh = 4 * A / U
        End Select
        ' Each layer adds its thickness on both sides. With S3 = 0, Dha equals Dh2.
        Dh1 = Dh + 2 * S1
        Dh2 = Dh1 + 2 * S2
        Dh3 = Dh2 + 2 * S3
        Dha = Dh3
        Dim lamda_reverse As Single = FindChimneyThermalResistance(Dh, Dh1, Dh2, Dh3, lamda1, lamda2, lamda3)

        ' Class bands: >= 0.65 gives 0; 0.22 to below 0.65 gives 1; 0.12 to below 0.22 gives 2;
        ' anything lower, including 0 when no layer counts, gives 3.
        If lamda_reverse >= 0.65 Then
            rowChimney("CATEGORY_INDEX") = 0
        ElseIf lamda_reverse >= 0.22 And lamda_reverse < 0.65 Then
            rowChimney("CATEGORY_INDEX") = 1
        ElseIf lamda_reverse >= 0.12 And lamda_reverse < 0.22 Then
            rowChimney("CATEGORY_INDEX") = 2
        Else
            rowChimney("CATEGORY_INDEX") = 3
        End If
        Dim Position_Index As Position = CType(rowChimney("POSITION_INDEX"), Position)
        Select Case Position_Index
            Case Position.External
                ' External surfaces get 23 and all other positions get 8. The value is stored in
                ' the row and read back below.
                rowChimney("alpha_a") = 23
            Case Else
                rowChimney("alpha_a") = 8
        End Select
        alpha_a = CSng(rowChimney("alpha_a"))

        Dim ChimneyID As Long = CLng(rowChimney("ID"))
        ' The filter keeps only current rows for this chimney, and the empty sort leaves table
        ' order. That order is the section order the mixing below relies on.
        Dim dataview As DataView = New DataView(appliances, "ChimneyID = " & ChimneyID, "", DataViewRowState.CurrentRows)
        ' With no appliances, CATEGORY_INDEX and alpha_a are already written, but A, U, Dh, pL and
        ' the other chimney results are not.
        If dataview.Count = 0 Then Exit Sub
        Dim rowIndex As Integer = 0

        For Each row As DataRowView In dataview
            ' Every result column is zeroed first. A row whose flow is zero, or that is skipped by
            ' the guards below, therefore shows zeros rather than results from an earlier run.
            row("Rgas") = 0          'Universal gas constant of the appliance separately [J/kgK]
            row("cp_AV") = 0         'Isobaric heat capacity of combustion product of the appliance separately [J/kgK] 
            row("dm_V") = 0          'dm - the density of the combustion product [kg/m3] of the appliance separately
            row("wm_V") = 0          'wm - Combustion product speed [m/s] of the appliance separately
            row("lamda_AV") = 0      'lamda - Coefficient of thermal conductivity [W/mK] of the appliance separately
            row("eta_AV") = 0        'eta - Dynamic viscosity [kg / ms] ("Kinematic Viscosity") of the appliance separately
            row("Reynolds_V") = 0    'Re_D - Renoldsovo specific number [-] as a function of the mass velocity [kg | / m ^ 2 s] (at internal diameter) ("mass velocity") of the appliance separately
            row("psi_smooth_V") = 0  'psi_hl - Coefficient of losses in smooth pipe (by smooth horizontal formula) [-] of the appliance separately
            row("psi_V") = 0         'psi_hr - Coefficient of losses in rough pipes [-] of the appliance separately
            row("Prandtl_V") = 0     'Pr - Prandtl Specific Number [-] of the appliance separately
            row("Nusselt_V") = 0     'Nu - Nussel numbers under laminar, turbulent and transient flows according to the EN 1994-1-1 of the appliance separately
            row("alpha_iV") = 0      'alpha - Heat transfer coefficient of the appliance separated on the side of combustion gases[W /m2K]
            row("k_V") = 0           'k - Heat transfer coefficient [W/m2K] of the appliance separately
            row("kb_V") = 0          'k' - Heat transfer coefficient [W/m2K] of the appliance separately
            row("KAPPA_V") = 0       'KAPPA - shortcut separately
            row("KAPPAb_V") = 0      'KAPPA ' - shortcut separately
            row("thita_m_V") = 0     'thita_m - Temperature of combustion gases [°C] of the appliance separately
            row("thita_mb_V") = 0    'thita_m ' - Temperature of combustion gases [°C] of the appliance separately
            row("thita_o_v") = 0     'thita_o- the flow temperature of the appliance separately
            row("thita_ob_v") = 0    'thita_ob- lowest achievable temperature of the device separately
            row("Rgas_j") = 0        'Universal gas constant of the individual sections [J/kgK]
            row("cp_j") = 0          'Isobaric heat capacity of the combustion product of the individual sections [J/kgK] 
            row("sigma_CO2_j") = 0   'Concentration of CO2 of the individual sections [%]
            row("sigma_H2O_j") = 0   'Concentration of H2O of the individual sections [%]
            row("m_j") = 0           'Mass flow of smoke gases of the individual sections [g/s]
            row("dm_j") = 0          'dm - Density of combustion product [kg/m3] of the individual sections
            row("wm_j") = 0          'wm - Combustion product speed [m/s] of the individual sections
            row("lamda_A_j") = 0     'lamda_A - Coefficient of thermal conductivity [W/mK] of individual sections
            row("eta_A_j") = 0       'eta - Dynamic viscosity of the individual sections [kg/ms] 
            row("Reynolds_j") = 0    'Re_D - Renoldsovo specific number [-] as a function of the mass velocity [kg | / m ^ 2 s] (at internal diameter) of the individual sections
            row("psi_smooth_j") = 0  'psi_hl - Losses coefficient in the smooth pipe (based on the smooth horizontal formula) of the individual sections
            row("psi_j") = 0         'psi_hr - Coefficient of losses in rough pipes of the individual sections
            row("Prandtl_j") = 0     'Pr - Prandtl Specific Number of separate steel sections [-]
            row("Nusselt_j") = 0     'Nu - Nussel numbers under laminar, turbulent and transient flows according to the EN 1994-1-1 of the individual sections
            row("alpha_i_j") = 0     'alpha_i - Heat transfer coefficient of smoke side Chimney [W/m2*K] of separate sections
            row("k_j") = 0           'k - Heat transfer coefficient [W/m2K] of the individual sections
            row("kb_j") = 0          'k' - Coefficient of heat transfer [W/m2K] of individual sections
            row("KAPPA_j") = 0       'KAPPA - shortcut separately
            row("KAPPAb_j") = 0      'KAPPA ' - shortcut separately
            row("thita_o_j") = 0     'thita_o- Temperature [°C] of smoke at the top of the chimney single sections
            row("thita_ob_j") = 0    'thita_ob- Temperature [°C] of smoke at the top of the chimney single sections
            row("PH_V") = 0
            row("PH_j") = 0
            row("PG_V") = 0
            row("PR_V") = 0
            row("PF_V") = 0
            row("Pze_j") = 0

            Dim Qn As Single = CSng(row("Qn"))
            Dim pB As Single = CSng(row("Q"))
            ' Example: Qn = 24 at 30 % gives QWMin = 7.2.
            Dim QWMin As Single = Qn * (CSng(row("Q_min_AS_PERCENT_OF_Qn")) / 100)
            thita_W = CSng(row("thita_W"))
            ' The percentage is applied to thita_W in °C.
            Dim thita_WMin As Single = thita_W * (CSng(row("thita_W_min_AS_PERCENT_OF_thita_W")) / 100)

            Select Case CType(row("WORKING_CONDITION_INDEX"), ApparatusOutput)
                Case ApparatusOutput.Nominal
                    pB = CSng(row("Q"))
                Case ApparatusOutput.Lowest
                    pB = QWMin
                    thita_W = thita_WMin
                Case Else
                    pB = 0
            End Select

            PW = CSng(row("pW_MANUFACTURER"))
            DpB = CSng(row("pB"))
            d_W = CSng(row("D_W"))
            Dim H_V As Single = CSng(row("H_V"))
            Dim H_j As Single = CSng(row("H_j"))
            Dim L_V As Single = CSng(row("L_V"))
            L_j = CSng(row("L_j"))
            d_V = CSng(row("D_V"))
            Dim W1_V As Single = CSng(row("W1_V"))
            Dim W2_V As Single = CSng(row("W2_V"))
            Dim S1_V As Single = CSng(row("S1_V"))
            Dim S2_V As Single = CSng(row("S2_V"))
            Dim S3_V As Single = CSng(row("S3_V"))
            Dim lamda1_V As Single = CSng(row("lamda1_V"))
            Dim lamda2_V As Single = CSng(row("lamda2_V"))
            Dim lamda3_V As Single = CSng(row("lamda3_V"))
            Dim r_V As Single = CSng(row("r_V"))
            Dim thita_m_V_ini As Single = CSng(row("thita_m_V_initial"))
            Dim thita_m_j_ini As Single = CSng(row("thita_m_j_initial"))
            thita_v = thita_m_V_ini + 273
            Dim SUM_Z_v As Single = CSng(row("SUM_Z_V"))
            SUM_Z_j = CSng(row("SUM_Z_j"))
            A_W = 0.7853981633974483 * d_W ^ 2    'Cross-sectional area of the boiler pipe
            U_W = 3.141592653589793 * d_W  'Perimeter of the boiler pipe
            dh_W = d_W  'Hydraulic diameter of the boiler pipe - section 3.1.1 EN 13384

            If CType(row("SHAPE_V_INDEX"), CrossSection) = CrossSection.Circular Then
                A_V = 0.7853981633974483 * d_V ^ 2    'Cross-sectional area of the intake tube
                U_V = 3.141592653589793 * d_V
                Dh_V = d_V  'Hydraulic diameter of the inlet duct
            Else
                A_V = W1_V * W2_V
                U_V = 2 * (W1_V + W2_V)
                Dh_V = 4 * A_V / U_V
            End If
            Dh1_V = Dh_V + 2 * S1_V
            Dh2_V = Dh1_V + 2 * S2_V
            Dh3_V = Dh2_V + 2 * S3_V
            Dha_V = Dh3_V
            Dim lamda_reverse_V As Single = FindChimneyThermalResistance(Dh_V, Dh1_V, Dh2_V, Dh3_V, lamda1_V, lamda2_V, lamda3_V)
            Dim epsilon As Single = 88 '[%] Using Table of manufaturer or qn
            ' For Qn outside (0, 1000] the fixed 88 % stands. Example: epsilon = 88 and pB = 1200
            ' give Qf = 1363.6.
            If Qn > 0 And Qn <= 1000 Then epsilon = 85 + Math.Util.Log10(Qn)
            Dim Qf As Single = pB / (epsilon / 100)
            Dim CO_PPm_Factor As Single
            ' BURNER_FAN_INDEX 0 picks the first factor set and any other value the second. Only
            ' for 0 < Qn <= 100 does the factor depend on Qn.
            If CInt(row("BURNER_FAN_INDEX")) = 0 Then
                CO_PPm_Factor = 10.2
                If Qn > 0 And Qn <= 100 Then CO_PPm_Factor = 8.6 / (1 - 0.078 * Math.Util.Log10(Qn))
            Else
                CO_PPm_Factor = 6
                If Qn > 0 And Qn <= 100 Then CO_PPm_Factor = 5.1 / (1 - 0.075 * Math.Util.Log10(Qn))
            End If
            Dim KJ_S_Factor As Single
            Dim KJ_H_Factor As Single
            Dim T_g_S_Factor As Single
            Dim Tg_H_Factor As Single
            Select Case CType(row("FUEL_INDEX"), Fuel)
                Case Fuel.HeatingOil
                    KJ_S_Factor = 4.94 '[kJ/g]
                    KJ_H_Factor = 0.046 '[kJ/gK]
                    T_g_S_Factor = 111 '[°C]
                    Tg_H_Factor = -0.0002 '[°C]
                Case Fuel.NaturalGas
                    KJ_S_Factor = 3.75 '[kJ/g]
                    KJ_H_Factor = 0.053 '[kJ/gK]
                    T_g_S_Factor = 57 '[°C]
                    Tg_H_Factor = 0.0032 '[°C]
                Case Else
                    KJ_S_Factor = 4.2 '[kJ/g]
                    KJ_H_Factor = 0.049 '[kJ/gK]
                    T_g_S_Factor = 77 '[°C]
                    Tg_H_Factor = 0.0013 '[°C]
            End Select

            ' Example: natural gas with factor 6 gives 3.75/6 + 0.053 = 0.678. With Qf = 1363.6
            ' that makes m ≈ 0.925.
            Dim m As Single = (KJ_S_Factor / CO_PPm_Factor + KJ_H_Factor) * (Qf / 1000)    'Mass flow of smoke gases [g/s]
            ' Example: 100/(1 + 57/6) + 1.1 = 10.62. In the mixing below this value fills the
            ' water-vapour share and CO_PPm_Factor the CO2 share. The sigma_CO2 column stores
            ' CO_PPm_Factor.
            Dim sigma_CO2 As Single = 100 / (1 + T_g_S_Factor / CO_PPm_Factor) + 1.1
            Dim DpB_EN13384 As Single
            ' With a base-10 logarithm both formulas give 30 Pa at Qn = 100, so the switch between
            ' them is continuous.
            If Qn > 0 And Qn <= 100 Then DpB_EN13384 = 15 * Math.Util.Log10(Qn) 'Table B2 of EN13384, 10 and 20 with interpolation. Unit is [Pa]
            If Qn > 0 And Qn > 100 Then DpB_EN13384 = (-47 + 38.5 * Math.Util.Log10(Qn)) 'Table B2 of EN13384, 10 and 20 with interpolation. Unit is [Pa]
            Dim DpB_Selected As Single
            If CType(row("pW_MODE"), CalculationMode) = CalculationMode.OldType Then
                DpB_Selected = DpB_EN13384
            Else
                DpB_Selected = PW
            End If
            ' Example: natural gas with factor 6 gives 288*(1 + 0.0192) = 293.5 J/kgK.
            Dim Rgas As Single = RL * (1 + Tg_H_Factor * CO_PPm_Factor) 'Universal gas constant [J/kgK]
            ' cp is taken once at the initial mean-temperature estimate. It is not refined after
            ' the temperature is computed.
            Dim cp_V As Single = FindCp(CType(row("FUEL_INDEX"), Fuel), thita_m_V_ini, CO_PPm_Factor) 'Determination of average specific heat capacity of combustion gases [J/kgK]
            ' thita_W is in °C here. Example: 97000 / (293.5*393) = 0.841 kg/m3.
            dm_W = PL / (Rgas * (thita_W + 273))
            wm_W = m / (A_W * dm_W)
            row("Q_min") = QWMin
            row("thita_W_min") = thita_WMin
            row("m") = m
            row("sigma_CO2") = CO_PPm_Factor
            row("dm_W") = dm_W
            row("wm_W") = wm_W
            row("eta_W") = epsilon
            row("Qf") = Qf
            row("pW_TableB2") = DpB_EN13384
            row("A_V") = A_V
            row("U_V") = U_V
            row("Dh_V") = Dh_V
            row("Dh1_V") = Dh1_V
            row("Dh2_V") = Dh2_V
            row("Dh3_V") = Dh3_V
            row("lamda_reverse_V") = lamda_reverse_V
            row("alpha_aV") = aa_V

            'Intake manifold
            Dim dm_V As Single = 0                 'dm - density of combustion products [kg/m3]
            Dim wm_V As Single = 0                 'wm - Combustion product speed [m/s] 
            Dim lamda_A_V As Single                'lamda - Coefficient of thermal conductivity [W/mK] 
            Dim eta_A_V As Single                  'eta - Dynamic viscosity [kg / ms] 
            Dim Reynolds_V As Single              'Re_D - Renoldsovo specific number [-] as a function of the mass velocity [kg | / m ^ 2 s] (at internal diameter)
            Dim psi_V_smooth_V As Single           'psi_hl - Losses coefficient in the smooth pipe (calculated according to the smooth horizontal formula) [-]
            Dim psi_hr_V As Single                 'psi_hr - Coefficient of losses in rough pipes [-]
            Dim Prandtl_V As Single                'Pr - Prandtl Specific Number [-] 
            Dim Nu_V As Single                     'Nu - Numbers Nusselta for flows laminar, turbulent and transient according to EN 1994-1-1 
            Dim alpha_iv As Single                 'alpha - Coefficient of heat transfer on the side of combustion gases[W /m2K]
            Dim k_V As Single                      'k - Coefficient of heat transfer [W/m2K] 
            Dim kb_V As Single                     'k' - Coefficient of heat transfer [W/m2K] 
            Dim KAPPA_V As Single                  'KAPPA - Abbreviation separately
            Dim KAPPA_b_V As Single                'KAPPA ' - Abbreviation separately
            Dim thita_m_V As Single                'thita_m - combustion gases temperature [°C]
            Dim tm_V_2_apostrophe As Single        'thita_m ' - combustion gases temperature [°C]
            Dim thita_o_V As Single                'thita_o - Top temperature [°C]
            Dim thita_o_V_2_apostrophe As Single   'thita_o ' - Top temperature [°C]
            Dim DTm_V As Single
            Dim thita_e_W As Single                'Outlet temperature of the intake manifold [K]

            'Calculations regarding Intake manifold
            If m > 0 Then
                Call ThermodynamicCalculations(PL, thita_u, thita_W, L_V, Dh_V, Dha_V, A_V, U_V, r_V, lamda_reverse_V, m, Rgas, cp_V, thita_m_V_ini,   'input variables
                                            dm_V, wm_V, lamda_A_V, eta_A_V, Reynolds_V, psi_V_smooth_V, psi_hr_V, Prandtl_V, Nu_V,     'output variables
                                            alpha_iv, aa_V, k_V, kb_V, KAPPA_V, KAPPA_b_V, thita_m_V, tm_V_2_apostrophe,
                                            thita_o_V, thita_o_V_2_apostrophe, DTm_V)
                ' Stored in K because the section mixing below works in K.
                thita_e_W = thita_o_V + 273
                row("Rgas") = Rgas                       'Universal gas constant of the appliance separately [J/kgK]
                row("cp_AV") = cp_V                      'Isobaric heat capacity of combustion product of the appliance separately [J/kgK] 
                row("dm_V") = dm_V                       'dm - the density of the combustion product [kg/m3] of the appliance separately
                row("wm_V") = wm_V                       'wm - Combustion product speed [m/s] of the appliance separately
                row("lamda_AV") = lamda_A_V              'lamda - Coefficient of thermal conductivity [W/mK] of the appliance separately
                row("eta_AV") = eta_A_V                  'eta - Dynamic viscosity [kg / ms] ("Kinematic Viscosity") of the appliance separately
                row("Reynolds_V") = Reynolds_V           'Re_D - Renoldsovo specific number [-] as a function of the mass velocity [kg | / m ^ 2 s] (at internal diameter) ("mass velocity") of the appliance separately
                row("psi_smooth_V") = psi_V_smooth_V     'psi_hl - Coefficient of losses in smooth pipe (by smooth horizontal formula) [-] of the appliance separately
                row("psi_V") = psi_hr_V                  'psi_hr - Coefficient of losses in rough pipes [-] of the appliance separately
                row("Prandtl_V") = Prandtl_V             'Pr - Prandtl Specific Number [-] of the appliance separately
                row("Nusselt_V") = Nu_V                  'Nu - Nussel numbers under laminar, turbulent and transient flows according to the EN 1994-1-1 of the appliance separately
                row("alpha_iV") = alpha_iv               'alpha - Heat transfer coefficient of the appliance separated on the side of combustion gases[W /m2K]
                row("k_V") = k_V                         'k - Heat transfer coefficient [W/m2K] of the appliance separately
                row("kb_V") = kb_V                       'k' - Heat transfer coefficient [W/m2K] of the appliance separately
                row("KAPPA_V") = KAPPA_V                 'KAPPA - shortcut separately
                row("KAPPAb_V") = KAPPA_b_V              'KAPPA ' - shortcut separately
                row("thita_m_V") = thita_m_V             'thita_m - Temperature of combustion gases [°C] of the appliance separately
                row("thita_mb_V") = tm_V_2_apostrophe    'thita_m ' - Temperature of combustion gases [°C] of the appliance separately
                row("thita_o_v") = thita_o_V             'thita_o- the flow temperature of the appliance separately
                row("thita_ob_v") = thita_o_V_2_apostrophe 'thita_ob- lowest achievable temperature of the device separately
            End If

            'Calculations for the individual sections of the chimney
            Dim m_Sum_Before As Single              'Mass flow of smoke gases of individual sections before computed section [g/s]
            Dim cp_Sum_Before As Single             'Average overall specific heat capacity before computed section [J/kgK]
            Dim thita_e_o_Sum_Before As Single      'Total outlet temp. before computed sec. [K]
            Dim sigma_Sum_CO2_Sum_Before As Single  'Overall concentration of CO2 before computed  section[%] 
            Dim sigma_Sum_H2O_Sum_Before As Single  'Overall Concentration of H2O before computed section [%]
            Dim Rgas_Sum_Before As Single           'Universal gas constant before computed section[J/kgK]
            ' The first row starts from empty totals. Later rows read the totals the previous
            ' iteration wrote into the row before. A previous row that was skipped still holds the
            ' zeros set at the top of the loop.
            If rowIndex = 0 Then
                m_Sum_Before = 0
                cp_Sum_Before = 0
                thita_e_o_Sum_Before = 0
                sigma_Sum_CO2_Sum_Before = 0
                sigma_Sum_H2O_Sum_Before = 0
                Rgas_Sum_Before = 0
            Else
                m_Sum_Before = CSng(dataview(rowIndex - 1)("m_j"))
                cp_Sum_Before = CSng(dataview(rowIndex - 1)("cp_j"))
                thita_e_o_Sum_Before = CSng(dataview(rowIndex - 1)("thita_o_j")) + 273
                sigma_Sum_CO2_Sum_Before = CSng(dataview(rowIndex - 1)("sigma_CO2_j"))
                sigma_Sum_H2O_Sum_Before = CSng(dataview(rowIndex - 1)("sigma_H2O_j"))
                Rgas_Sum_Before = CSng(dataview(rowIndex - 1)("Rgas_j"))
            End If
            Dim m_Sum_After As Single              'Mass flow of smoke gases up to the computed section [g/s]
            Dim thita_e_j_Sum_After As Single      'Inlet temperature of the computed section [K]
            Dim Rgas_Sum_After As Single           'R - universal gas constant [J/kgK]
            Dim sigma_Sum_CO2_Sum_After As Single  'Concentration of CO2 in combustion gases [%]
            Dim sigma_Sum_H2O_Sum_After As Single  'Concentration of water vapor in combustion gases [%]
            Dim lamda_A_j As Single                'Coefficient of thermal conductivity [W/mK]
            Dim eta_A_j As Single                  'Dynamic viscosity [kg/ms] 
            Dim Reynolds_j As Single              'Re_D - Renoldsovo specific number [-] as a function of the mass velocity [kg | / m ^ 2 s] (at internal diameter)
            Dim psi_hl_j As Single                 'psi_hl - Losses coefficient in the smooth pipe (calculated according to the smooth horizontal formula) [-]
            Dim Prandtl_j As Single                'Pr - Prandtl Specific Number [-] 
            Dim Nu_j As Single                     'Nu - Numbers Nusselta for flows laminar,turbulent and transient according to EN 1994-1-1 
            Dim alpha_i_j As Single                'alpha - Heat transfer coefficient of from smoke side Chimney [W/m2K]
            Dim k_j As Single                      'k - Heat transfer coefficient [W/m2K] 
            Dim kb_j As Single                     'k' - Heat transfer coefficient [W/m2K] 
            Dim KAPPA_j As Single                  'KAPPA - Abbreviation
            Dim tKAPPA_j As Single                 'KAPPA ' - Abbreviation
            Dim thita_m_j As Single                'thita_m - Average temperature of the combustion gases [°C]
            Dim thita_m_j_2_apostrophe As Single   'thita_m ' - Average temperature of the combustion gases [°C]
            Dim thita_o_j As Single                'thita_o - Outlet temperature [°C]
            Dim thita_o_j_2_apostrophe As Single   'thita_o ' - Outlet temperature [°C]
            Dim DTm_j As Single
            Dim cp_j As Single                     'Isobaric specific heat capacity of the combustion gases [J/kgK]

            ' Running mass flow up to and including this appliance.
            m_Sum_After = m_Sum_Before + m
            If m_Sum_After > 0 Then
                ' Mixing temperature weighted by m*cp. Example: 1 g/s at 400 K and 1 g/s at 380 K,
                ' both with the same cp, give 390 K. On the first row it reduces to thita_e_W.
                thita_e_j_Sum_After = (m_Sum_Before * cp_Sum_Before * thita_e_o_Sum_Before + m * cp_V * thita_e_W) / (m_Sum_Before * cp_Sum_Before + m * cp_V)
                ' Mass-weighted gas constant of the mixture.
                Rgas_Sum_After = (m_Sum_Before * Rgas_Sum_Before + m * Rgas) / (m_Sum_Before + m)
                ' Shares are weighted by m*Rgas, so the mixing is proportional to amount of gas,
                ' not mass.
                sigma_Sum_CO2_Sum_After = (m_Sum_Before * Rgas_Sum_Before * (100 - sigma_Sum_H2O_Sum_Before) * sigma_Sum_CO2_Sum_Before + m * Rgas * (100 - sigma_CO2) * CO_PPm_Factor) / (m_Sum_Before * Rgas_Sum_Before * (100 - sigma_Sum_H2O_Sum_Before) + m * Rgas * (100 - sigma_CO2))
                sigma_Sum_H2O_Sum_After = (m_Sum_Before * Rgas_Sum_Before * sigma_Sum_H2O_Sum_Before + m * Rgas * sigma_CO2) / (m_Sum_Before * Rgas_Sum_Before + m * Rgas)
                ' The section cp uses the mixed concentration, evaluated at the section's initial
                ' temperature estimate.
                cp_j = FindCp(CType(row("FUEL_INDEX"), Fuel), thita_m_j_ini, sigma_Sum_CO2_Sum_After)

                row("Rgas_j") = Rgas_Sum_After
                row("cp_j") = cp_j
                row("sigma_CO2_j") = sigma_Sum_CO2_Sum_After
                row("sigma_H2O_j") = sigma_Sum_H2O_Sum_After
                row("m_j") = m_Sum_After
                ' The inlet is passed in °C because ThermodynamicCalculations adds 273 itself. The
                ' chimney's own Dh, Dha, A, U, r and wall resistance apply to every section.
                Call ThermodynamicCalculations(PL, thita_u, thita_e_j_Sum_After - 273, L_j, Dh, Dha, A, U, r, lamda_reverse, m_Sum_After, Rgas_Sum_After, cp_j, thita_m_j_ini,      'input variables
                                         dm_j, wm_j, lamda_A_j, eta_A_j, Reynolds_j, psi_hl_j, psi_hr_j, Prandtl_j, Nu_j,           'output variables
                                         alpha_i_j, alpha_a, k_j, kb_j, KAPPA_j, tKAPPA_j, thita_m_j, thita_m_j_2_apostrophe,
                                         thita_o_j, thita_o_j_2_apostrophe, DTm_j)
                row("dm_j") = dm_j
                row("wm_j") = wm_j
                row("lamda_A_j") = lamda_A_j
                row("eta_A_j") = eta_A_j
                row("Reynolds_j") = Reynolds_j
                row("psi_smooth_j") = psi_hl_j
                row("psi_j") = psi_hr_j
                row("Prandtl_j") = Prandtl_j
                row("Nusselt_j") = Nu_j
                row("alpha_i_j") = alpha_i_j
                row("k_j") = k_j
                row("kb_j") = kb_j
                row("KAPPA_j") = KAPPA_j
                row("KAPPAb_j") = tKAPPA_j
                row("thita_o_j") = thita_o_j
                row("thita_ob_j") = thita_o_j_2_apostrophe
                row("thita_m_j") = thita_m_j
                row("thita_mb_j") = thita_m_j_2_apostrophe
                row("thita_e_j") = thita_e_j_Sum_After - 273

                'Calculation from PZE
                Dim PG_V As Single = dm_j / 2 * wm_j ^ 2 - dm_V / 2 * wm_V ^ 2 'Additional dynamic pressure on the appliance c.5.2 EN 13384
                Dim PR_V As Single = SE * (psi_hr_V * (L_V / Dh_V) + SUM_Z_v) * (dm_V / 2) * wm_V ^ 2 + SEGV * PG_V 'Total loss of friction factor
                ' Positive while the flue gas is lighter than the outside air.
                Dim PH_V As Single = H_V * g * (dL - dm_V) 'Change of the statistic pressure due to different temperature between the vertical length
                Dim PF_V As Single = PR_V - PH_V                    'Pressure from natural proceeds of combustion gases
                PH_j = H_j * g * (dL - dm_j) 'Change of the statistic pressure due to different temperature between the vertical length
                Dim PZE_j As Single = DpB_Selected + PF_V + DpB       'Pressure from natural proceeds of combustion gases - THIS IS PREDESIGN PRESSURE OF A SECTION, not whole chimney
                ' wL and thita are overwritten on every row with flow. The chimney row stores the
                ' last such row's values as pD and thita_p.
                wL = PL / 100 * (100 / (1 + T_g_S_Factor / CO_PPm_Factor) + 1.1)
                thita = ((4077.9 / (23.6448 - System.Math.Log(wL))) - 236.67)
                row("PH_V") = PH_V
                row("PH_j") = PH_j
                row("PG_V") = PG_V
                row("PR_V") = PR_V
                row("PF_V") = PF_V
                row("Pze_j") = PZE_j
            End If
            rowIndex += 1
        Next

        ' A separate pass because PG_j uses the next row's density and velocity, and those exist
        ' only after the first loop has finished.
        For rowIndex = 0 To dataview.Count - 1
            psi_hr_j = CSng(dataview(rowIndex)("psi_j"))
            L_j = CSng(dataview(rowIndex)("L_j"))
            SUM_Z_j = CSng(dataview(rowIndex)("SUM_Z_j"))
            dm_j = CSng(dataview(rowIndex)("dm_j"))
            wm_j = CSng(dataview(rowIndex)("wm_j"))
            Dim dm_jb As Single
            Dim wm_jb As Single
            If rowIndex < dataview.Count - 1 Then
                dm_jb = CSng(dataview(rowIndex + 1)("dm_j"))
                wm_jb = CSng(dataview(rowIndex + 1)("wm_j"))
            Else
                ' On the last row the next row is itself, so PG_j is 0.
                dm_jb = dm_j
                wm_jb = wm_j

            End If
            ' Friction uses the chimney's Dh for every section.
            PR_j = (SE * (psi_hr_j * (L_j / Dh) + SUM_Z_j) * (dm_j / 2) * wm_j ^ 2)  'Friction resistance in a certain part of the chimney
            PG_j = dm_jb / 2 * wm_jb ^ 2 - dm_j / 2 * wm_j ^ 2
            PR_j = PR_j + PG_j
            dataview(rowIndex)("PR_j") = PR_j
            sumPH_j = 0
            For j = 0 To dataview.Count - 1
                PH_j = CSng(dataview(j)("PH_j"))
                sumPH_j += PH_j - CSng(dataview(j)("PR_j"))
            Next
            ' Wind pressure is subtracted from the accumulated draught.
            Pz = -pWind + sumPH_j
            dataview(rowIndex)("PG_j") = PG_j        'Dynamic pressure change over the vertical length of the chimney
            dataview(rowIndex)("PR_j") = PR_j        'The pressure friction resistance in a certain part of the chimney
            dataview(rowIndex)("Pz_j") = Pz          'Pressure Natural processes of combustion gases packages Chimney

        Next
        ' The chimney writes are grouped into one edit and committed together by EndEdit.
        rowChimney.BeginEdit()
        rowChimney("A") = A                 '[m2]
        rowChimney("U") = U                 '[m]
        rowChimney("Dh") = Dh               '[m]
        rowChimney("Dh1") = Dh1             '[m]
        rowChimney("Dh2") = Dh2             '[m]
        rowChimney("Dh3") = Dh3             '[m]
        rowChimney("lamda_reverse") = lamda_reverse
        rowChimney("pL") = PL               '[Pa]
        rowChimney("dL") = dL               '[kg/m3]
        rowChimney("pD") = wL
        rowChimney("thita_p") = thita       '[°C]
        rowChimney.EndEdit()
    End Sub
    ''' <summary>
    ''' Specific heat of the flue gas [J/kgK] from its mean temperature in °C and its concentration.
    ''' Example: natural gas at 100 °C with 10 % gives 1263.3/1.142 ≈ 1106 J/kgK.
    ''' </summary>
    Private Function FindCp(FuelIndex As Fuel, thita_m As Single, sCO2 As Single) As Single
        Dim Alpha As Single 'Constant
        Dim Beta As Single 'Constant
        Dim Gamma As Single 'Constant
        Dim Delta As Single 'Constant
        Select Case FuelIndex
            Case Fuel.HeatingOil
                Alpha = 13
                Beta = 0.014
                Gamma = -0.000011
                Delta = 0.0093
            Case Fuel.NaturalGas
                Alpha = 23
                Beta = 0.015
                Gamma = -0.000007
                Delta = 0.0142
            Case Else
                Alpha = 17.6
                Beta = 0.015
                Gamma = -0.000009
                Delta = 0.0116
        End Select
        Return ((1011 + 0.05 * thita_m + 0.0003 * thita_m ^ 2 + (Alpha + Beta * thita_m + Gamma * thita_m ^ 2) * sCO2) / (1 + Delta * sCO2))
    End Function
    ''' <summary>
    ''' One pass with no iteration. Gas properties are taken at thita_m_ini, followed by friction
    ''' factors, Nusselt number and heat transfer. Exponential cooling then gives the mean and
    ''' outlet temperatures, with the primed values using the full wall resistance. Temperatures
    ''' enter and leave in °C, and calculation inside is in K.
    ''' </summary>
    Private Sub ThermodynamicCalculations(pL As Single, thita_u As Single, thita_e As Single, nL As Single, dh As Single, Dha As Single,
                                          nA As Single, U As Single, roughness As Single, lamda_reverse As Single, m As Single, Rgas As Single, cp As Single, thita_m_ini As Single,
                                          ByRef dm As Single, ByRef wm As Single, ByRef lamda As Single, ByRef eta As Single, ByRef Re As Single, ByRef psi_smooth As Single, ByRef psi As Single, ByRef Prandtl As Single, ByRef Nu As Single, ByRef ai As Single, ByRef aa As Single, ByRef k As Single, ByRef kb As Single, ByRef kappa As Single, ByRef kappab As Single, ByRef thita_m As Single, ByRef thita_mb As Single, ByRef thita_o As Single, ByRef thita_ob As Single, ByRef DTm As Single)

        Dim psi_smooth_ini As Single
        Dim t_o_Pri As Single
        Dim t_o_Pri_2_apostrophe As Single
        Dim t_o_Pri_V As Single
        Dim t_o_Pri_V_2_apostrophe As Single

        Dim thita_u_K As Single = thita_u + 273 'Outside Temperature in Kelvin [K]
        Dim thita_e_K As Single = thita_e + 273 'Inlet temperature [K]

        ' This density uses the initial estimate and serves only the Reynolds number. It is
        ' replaced at the end.
        dm = pL / (Rgas * (thita_m_ini + 273))          'Density of smoke gases [kg/m3]
        wm = m / (nA * dm)                              'Speed of smoke gases [m/s]
        lamda = 0.0223 + 0.000065 * thita_m_ini         'Coefficient of thermal conductivity [W/mK]
        eta = 0.000015 + 0.000000047 * thita_m_ini - 0.00000000002 * thita_m_ini ^ 2
        Re = wm * dh * dm / eta                         '[-]
        ' Seed value, substituted once into the two implicit friction formulas below.
        psi_smooth_ini = 0.25 / Math.Util.Log10(CSng(roughness / (3.7 * dh) + 5.74 / Re ^ 0.9)) ^ 2
        psi_smooth = 0.25 / Math.Util.Log10(CSng(2.51 / (Re * System.Math.Sqrt(psi_smooth_ini)))) ^ 2
        psi = 0.25 / Math.Util.Log10(CSng(2.51 / (Re * System.Math.Sqrt(psi_smooth_ini)) + roughness / (3.71 * dh))) ^ 2
        Prandtl = eta * cp / lamda
        ' The bracket Re^0.8 - 100 is negative for Re below about 316, which makes Nu and ai
        ' negative.
        Nu = 0.0214 * ((psi / psi_smooth) ^ 0.67) * (Re ^ 0.8 - 100) * (Prandtl ^ 0.4) * (1 + (dh / nL) ^ 0.67)
        ai = lamda * Nu / dh '[W/m2K] Coefficient of heat transfer
        ' k counts half the wall resistance and kb all of it. That makes kb the smaller, and the
        ' primed temperatures the warmer.
        k = 1 / ((1 / ai) + 0.5F * (lamda_reverse + dh / (Dha * aa))) '[W/m2K] Coefficient of heat transfer
        kb = 1 / ((1 / ai) + (lamda_reverse + dh / (Dha * aa))) '[W/m2K] Coefficient of heat transfer
        ' Callers pass only m > 0. Otherwise kappa and kappab keep whatever their ByRef arguments
        ' held.
        If m * cp > 0 Then
            kappa = U * k * nL / (m * cp)
            kappab = U * kb * nL / (m * cp)
        End If

        ' Mean over the length. Example: kappa = 0.5, inlet 473 K, outside 273 K gives 273 +
        ' 400*0.3935 = 430.4 K.
        t_o_Pri = thita_u_K + ((thita_e_K - thita_u_K) / kappa) * (1 - System.Math.Exp(-kappa))         '[K]
        t_o_Pri_2_apostrophe = thita_u_K + ((thita_e_K - thita_u_K) / kappab) * (1 - System.Math.Exp(-kappab))  '[K]

        thita_m = t_o_Pri - 273                                   '[°C]
        thita_mb = t_o_Pri_2_apostrophe - 273                     '[°C]

        ' Gap between the estimated and computed mean temperature. It is reported, not used to
        ' iterate.
        DTm = thita_m_ini - thita_m         '[°C]
        ' Outlet temperature. With the same example, 273 + 200*0.6065 = 394.3 K.
        t_o_Pri_V = thita_u_K + (thita_e_K - thita_u_K) * System.Math.Exp(-kappa)          '[K]
        t_o_Pri_V_2_apostrophe = thita_u_K + (thita_e_K - thita_u_K) * System.Math.Exp(-kappab)  '[K]
        thita_o = t_o_Pri_V - 273                                             '[°C]
        thita_ob = t_o_Pri_V_2_apostrophe - 273                            '[°C]
        ' Density and velocity are recomputed at the computed mean temperature in K.
        dm = pL / (Rgas * (t_o_Pri))                                       'Combustion gas density at the average temperature [kg/m3]
        wm = m / (nA * dm)                                                  'Combustion gas velocity [m/s]
    End Sub
#End Region
End Class
End Namespace
