' Moves a heating project's references from an old product table to a new one by building lists of
' undoable property changes, each recording the new and the old value. The changes can also be run
' as a single command through this manager's own undo controller. ApplyResetProductTableChanges
' handles the generic table users reported by the project and finds each user's model in the new
' table by guid or name. AccessoriesTableResetHandler walks pipes, fittings, elements with
' accessory lists, radiator heads and kits, and the radiator default settings, keeping each
' accessory's model position clamped into the new table. Objects change only when a command built
' from these changes runs, either here or in the caller.
Imports VelmeMex.TSystem.ComponentModel

Public Class ProjectLibrariesManager
    Inherits VelmeMex.Products.ProjectLibrariesManager


    ''' <summary>
    ''' Source of the table usages, building elements and radiator settings that both methods scan.
    ''' </summary>
    Dim _project As HeatingProject
    ''' <summary>
    ''' Undo controller owned by this instance. Commands that either method executes are added to it
    ''' through AddExecute.
    ''' </summary>
    Dim _undocontroller As New Undo.UndoController("", "")

    Public Sub New(project As HeatingProject)
        _project = project
    End Sub

    ''' <summary>
    ''' Each user of oldTable gets a change that points ProductTable at newTable. When the user has
    ''' a model and a counterpart exists in newTable, a second change swaps in that model. The
    ''' changes list is ByRef so the caller can supply a list to append to, or receive the one
    ''' created here.
    ''' </summary>
    Public Overrides Sub ApplyResetProductTableChanges(oldTable As VelmeMex.Products.ModelTable, newTable As VelmeMex.Products.ModelTable,
                                                       Optional ByRef changes As List(Of Undo.UndoableChange) = Nothing, Optional ExecuteChanges As Boolean = False)
        ' When no list is passed, a new one is created and execution is forced. So a call with the
        ' default arguments always applies the changes at once, while a caller that passes its own
        ' list decides with ExecuteChanges.
        If changes Is Nothing Then
            changes = New List(Of Undo.UndoableChange)
            ExecuteChanges = True
        End If
        For Each c In _project.TableUsages(oldTable)
            ' The current c.ProductTable is kept as the old value so undoing restores the previous
            ' table.
            changes.Add(New Undo.UndoableChange(c, "ProductTable", newTable, c.ProductTable, Nothing, ""))
            If Not c.ProductModel Is Nothing Then
                Dim oldModel As VelmeMex.Products.Model = c.ProductModel
                ' A model in newTable matches if its guid equals the old model's guid, or if its
                ' name equals the old name ignoring case. For example, a new model named "dn20"
                ' with a fresh guid matches an old model named "DN20".
                Dim m As VelmeMex.Products.Model = newTable.Models.GetItem(New ExtendedList(Of VelmeMex.Products.Model).CompareItemWithValue(
                                                                    Function(item As VelmeMex.Products.Model) item.guid.Equals(oldModel.guid) OrElse
                                                                        item.Name.ToLowerInvariant = oldModel.Name.ToLowerInvariant))
                ' When nothing in newTable matches, no model change is recorded. The user's table
                ' still moves to newTable while its model stays the old one.
                If Not m Is Nothing Then
                    changes.Add(New Undo.UndoableChange(c, "ProductModel", m, oldModel, Nothing, ""))
                End If
            End If
        Next
        'Execute change directly
        If ExecuteChanges Then
            ' All collected changes, table and model alike, are wrapped in one command and run
            ' through the undo controller.
            Dim cmd As New Undo.Command(changes, "", Nothing, Nothing)
            _undocontroller.AddExecute(cmd)
        End If
    End Sub

    ''' <summary>
    ''' Handle pipe accessory table change bz adjusting Accessory control elements
    ''' </summary>
    Public Sub AccessoriesTableResetHandler(oldTable As Piping.Products.PipeAccessoryTable, newTable As Piping.Products.PipeAccessoryTable,
                         changesToBeAppended As List(Of Undo.UndoableChange), Optional ExecuteThem As Boolean = False)
        ' Changes are gathered in this local list. They are appended to changesToBeAppended only
        ' at the end, after the optional execution.
        Dim changes As New List(Of Undo.UndoableChange)
        ' All pipes in the building are taken, since every filter argument is Nothing. Each
        ' accessory on a pipe that still points at oldTable gets a table change and a model
        ' change.
        For Each p As Heating.Elements.ConnectionPipe In Piping.PipeExtensionMethods.GetPipes(_project.Building, Nothing, Nothing, Nothing, Nothing, Nothing)
            For Each a In p.GetAllAccessories
                If a.Table Is oldTable Then
                    ' The model keeps its position across tables, clamped into range. For example,
                    ' index 5 in the old table stays 5 when newTable has 8 models, but becomes 2
                    ' (the last) when it has 3. A model not found gives IndexOf -1, which Math.Max
                    ' turns into 0, the first model.
                    Dim imod As Integer = Math.Max(0, a.Table.Models.IndexOf(a.Model))
                    changes.Add(New Undo.UndoableChange(a, "Table", newTable, a.Table, Nothing, ""))
                    changes.Add(New Undo.UndoableChange(a, "Model", newTable.Models(Math.Min(imod, newTable.Models.Count - 1)), a.Model, Nothing, ""))
                End If
            Next
        Next
        ' Fittings hold their accessory in AccessoryTable and AccessoryModel, so the same table
        ' and model pair is recorded under those property names.
        For Each f As Piping.Elements.PipeFitting In _project.Building.GetElements(GetType(Piping.Elements.PipeFitting), Nothing)
            If f.AccessoryTable Is oldTable Then
                Dim imod As Integer = Math.Max(0, f.AccessoryTable.Models.IndexOf(f.AccessoryModel))
                changes.Add(New Undo.UndoableChange(f, "AccessoryTable", newTable, f.AccessoryTable, Nothing, ""))
                changes.Add(New Undo.UndoableChange(f, "AccessoryModel", newTable.Models(Math.Min(imod, newTable.Models.Count - 1)), f.AccessoryModel, Nothing, ""))
            End If
        Next
        ' Every accessory in every list of these elements is remapped with the same position rule.
        For Each ea As Piping.Elements.IPipeConnectableWithAccessories In _project.Building.GetElements(GetType(Piping.Elements.IPipeConnectableWithAccessories), Nothing)
            For Each l As Piping.Products.ElementAccessories.PipeAccessoryCollection In ea.ListsWithAccessories
                For Each a As Piping.Products.ElementAccessories.PipeAccessory In l
                    If a.Table Is oldTable Then
                        Dim imod As Integer = Math.Max(0, a.Table.Models.IndexOf(a.Model))
                        changes.Add(New Undo.UndoableChange(a, "Table", newTable, a.Table, Nothing, ""))
                        changes.Add(New Undo.UndoableChange(a, "Model", newTable.Models(Math.Min(imod, newTable.Models.Count - 1)), a.Model, Nothing, ""))
                    End If
                Next
            Next
            ' TryCast picks out radiators and skips other elements. A radiator's thermostatic head
            ' and kit accessory are then each checked directly against oldTable.
            Dim rad As Heating.Elements.Radiator = TryCast(ea, Heating.Elements.Radiator)
            If Not rad Is Nothing Then
                'Thermostatic head
                If rad.ThermostaticHead.Table Is oldTable Then
                    Dim imod As Integer = Math.Max(0, rad.ThermostaticHead.Table.Models.IndexOf(rad.ThermostaticHead.Model))
                    changes.Add(New Undo.UndoableChange(rad.ThermostaticHead, "Table", newTable, rad.ThermostaticHead.Table, Nothing, ""))
                    changes.Add(New Undo.UndoableChange(rad.ThermostaticHead, "Model", newTable.Models(Math.Min(imod, newTable.Models.Count - 1)), rad.ThermostaticHead.Model, Nothing, ""))
                End If
                'Kit accessory
                If rad.KitAccessory.Table Is oldTable Then
                    Dim imod As Integer = Math.Max(0, rad.KitAccessory.Table.Models.IndexOf(rad.KitAccessory.Model))
                    changes.Add(New Undo.UndoableChange(rad.KitAccessory, "Table", newTable, rad.KitAccessory.Table, Nothing, ""))
                    changes.Add(New Undo.UndoableChange(rad.KitAccessory, "Model", newTable.Models(Math.Min(imod, newTable.Models.Count - 1)), rad.KitAccessory.Model, Nothing, ""))
                End If
            End If
        Next
        'Control elements
        If Not _project.RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection Is Nothing AndAlso _project.RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection.PipeAccessoryTable Is oldTable Then
            ' The radiator default settings hold models directly rather than accessory objects.
            ' Here the model's own PipeAccessoryTable decides whether it belongs to oldTable, and
            ' the change targets the named settings property. The Nothing check skips defaults
            ' that are not set.
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection))
            ' The clamp is a separate step here with the same rule as above. For example, index 4
            ' becomes 2 when newTable has 3 models.
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "SinglePipeSystemDoubleValveFloorConnection", newTable.Models(imod), _project.RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.SinglePipeSystemDoubleValveWallConnection Is Nothing AndAlso _project.RadiatorSettings.SinglePipeSystemDoubleValveWallConnection.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.SinglePipeSystemDoubleValveWallConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.SinglePipeSystemDoubleValveWallConnection))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "SinglePipeSystemDoubleValveWallConnection", newTable.Models(imod), _project.RadiatorSettings.SinglePipeSystemDoubleValveWallConnection, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.SinglePipeSystemValveKitFloorConnection Is Nothing AndAlso _project.RadiatorSettings.SinglePipeSystemValveKitFloorConnection.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.SinglePipeSystemValveKitFloorConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.SinglePipeSystemValveKitFloorConnection))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "SinglePipeSystemValveKitFloorConnection", newTable.Models(imod), _project.RadiatorSettings.SinglePipeSystemValveKitFloorConnection, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.SinglePipeSystemValveKitWallConnection Is Nothing AndAlso _project.RadiatorSettings.SinglePipeSystemValveKitWallConnection.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.SinglePipeSystemValveKitWallConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.SinglePipeSystemValveKitWallConnection))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "SinglePipeSystemValveKitWallConnection", newTable.Models(imod), _project.RadiatorSettings.SinglePipeSystemValveKitWallConnection, Nothing, ""))
        End If
        ' The default thermostatic head follows the same pattern as the valve defaults. Each
        ' settings property is checked on its own, so several defaults can be remapped in one
        ' call.
        If Not _project.RadiatorSettings.ThermostaticHead Is Nothing AndAlso _project.RadiatorSettings.ThermostaticHead.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.ThermostaticHead.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.ThermostaticHead))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "ThermostaticHead", newTable.Models(imod), _project.RadiatorSettings.ThermostaticHead, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemDoubleValveFloorConnection", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemDoubleValveWallConnection", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemInletValveAngle Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemInletValveAngle.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemInletValveAngle.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemInletValveAngle))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemInletValveAngle", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemInletValveAngle, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemInletValveStraight Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemInletValveStraight.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemInletValveStraight.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemInletValveStraight))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemInletValveStraight", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemInletValveStraight, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemOutletValveAngle Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemOutletValveAngle.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemOutletValveAngle.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemOutletValveAngle))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemOutletValveAngle", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemOutletValveAngle, Nothing, ""))
        End If
        If Not _project.RadiatorSettings.TwoPipeSystemOutletValveStraight Is Nothing AndAlso _project.RadiatorSettings.TwoPipeSystemOutletValveStraight.PipeAccessoryTable Is oldTable Then
            Dim imod As Integer = Math.Max(0, _project.RadiatorSettings.TwoPipeSystemOutletValveStraight.PipeAccessoryTable.Models.IndexOf(_project.RadiatorSettings.TwoPipeSystemOutletValveStraight))
            imod = Math.Min(imod, newTable.Models.Count() - 1)
            changes.Add(New Undo.UndoableChange(_project.RadiatorSettings, "TwoPipeSystemOutletValveStraight", newTable.Models(imod), _project.RadiatorSettings.TwoPipeSystemOutletValveStraight, Nothing, ""))
        End If
        ' Execution is opt-in and defaults to False. Unlike ApplyResetProductTableChanges, nothing
        ' here forces execution.
        If ExecuteThem Then
            Dim cmd As New Undo.Command(changes, "", Nothing, Nothing)
            _undocontroller.AddExecute(cmd)
        End If
        ' The changes are appended whether or not they were executed, so the caller's list holds a
        ' record of them. When ExecuteThem is False, nothing changes until the caller runs that
        ' list.
        changesToBeAppended.AddRange(changes)
    End Sub

End Class
