Imports SystemDef.SystemDefWrap

' Tests through the library parts' own code: a parameter row's range check, the flag mapping that
' a write and a read (or a save and an open) go through.
Public Class LibraryTests

    <Fact>
    Public Sub ValueRowClampsIntoItsLimits()
        Using ctrl As New EditIfControl.uEditIfControl
            Dim udtLimit As cSystemDef.LIMIT_PARAM
            udtLimit.decMax = 100D : udtLimit.decMin = -50D : udtLimit.decIncriment = 1D
            ctrl.SetNumericValue(120D, udtLimit)
            Assert.Equal(100D, ctrl.IsNumericValue)
            ctrl.IsNumericValue = -80D
            Assert.Equal(-50D, ctrl.IsNumericValue)
            Assert.Equal(-50D, ctrl.LimitParam.decMin)
        End Using
    End Sub

    <Fact>
    Public Sub FlagsComeBackUnchangedAfterAWriteAndARead()
        Dim clsSysDef As New cSystemDef
        ' A checked blind box is sent as 0 (hidden); a received 0 shows as checked again.
        Assert.True(clsSysDef.ConvBoolean(clsSysDef.ConvInteger(True)))
        Assert.False(clsSysDef.ConvBoolean(clsSysDef.ConvInteger(False)))
        ' A selected item is saved as SEL_FLG and opened with Not ConvBoolean: still selected.
        Assert.True(Not clsSysDef.ConvBoolean(cSystemDef.SEL_FLG))
    End Sub
End Class
