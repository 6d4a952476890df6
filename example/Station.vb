' The station's part, and no more: "reprint" opens the Reprint Label window; a unit or material-unit
' serial is put in context (a unit with its package as "Label" and that package's parent as
' "Label2"), then each label task of its route runs through a new frmLabel.
Public Module Station
    Sub Main(ByVal args() As String)
        If args.Length = 0 Then
            Console.WriteLine("usage: Station.exe reprint | Station.exe SERIALNUMBER")
        ElseIf args(0) = "reprint" Then
            Application.Run(New Label.frmReprint)
        Else
            Dim unit As Unit = UnitMgr.GetUnit(args(0), "ANY", "")
            Dim materialUnit As MaterialUnit = Nothing
            Dim taskGroups As TaskGroupCollection
            If unit IsNot Nothing Then
                Dim package As Package = PackageMgr.GetPackage(unit.PackageSerialNumber)
                UtilityMgr.AddCustomData("Label", package)
                UtilityMgr.AddCustomData("Label2", If(package Is Nothing, Nothing, PackageMgr.GetPackage(package.ParentSerialNumber)))
                taskGroups = LabelMgr.GetLabelPrintingTasks(unit)
            Else
                materialUnit = MaterialUnitMgr.GetMaterialUnitBySerialNumber(args(0))
                If materialUnit Is Nothing Then
                    Console.WriteLine("unknown serial number " & args(0))
                    Return
                End If
                taskGroups = LabelMgr.GetLabelPrintingTasks(materialUnit)
            End If
            For Each taskGroup As TaskGroup In taskGroups
                For Each task As Task In taskGroup.Tasks
                    Dim subform As New Label.frmLabel With {.Task = task, .Unit = unit, .MaterialUnit = materialUnit}
                    subform.ShowSubForm()
                Next
            Next
        End If
    End Sub
End Module
