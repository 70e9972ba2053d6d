<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainFormTests
    <Fact>
    Public Sub Start_ShowsTheKeyboardWithItsIconAndKeys()
        Fresh("Installation-1.00", "True")
        Using aForm = Start()
            Assert.True(aForm.TopMost)
            Assert.NotNull(aForm.Icon)
            Dim Letters = KeyFrame(aForm).Controls.Cast(Of Control).Select(Function(c) c.Text).ToArray()
            Assert.Equal(33, Letters.Distinct().Count())
            Assert.Equal("АБВГДЕЁЖЗИЙКЛМНОПРСТУФХЦЧШЩЪЫЬЭЮЯ", String.Concat(Letters.OrderBy(Function(s) s.Replace("Ё", "Е~"))))
            For Each Caption In {".", ":", "!", "?", ";", ",", "Space", "Enter", "Back", "Capslock", "Setup", "V1.00", "Russian TV", "Russian Radio"}
                Assert.Contains(aForm.Controls.Cast(Of Control), Function(c) c.Text = Caption AndAlso c.Visible)
            Next
            ' No letter key lies under one of MainForm's own controls.
            For Each aKey As Control In KeyFrame(aForm).Controls
                Assert.DoesNotContain(aForm.Controls.Cast(Of Control), Function(c) c IsNot KeyFrame(aForm) AndAlso c.Bounds.IntersectsWith(aKey.Bounds))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FirstStart_StoresTheDefaultsAndThanksOnce()
        Fresh()
        Using aForm = Start()
            Assert.Equal("True", Stored("Installation-1.00"))
            Assert.Equal("Send-It", Stored("Method"))
            Assert.Equal("Click", Stored("Input"))
            Assert.True(WaitFor(Function() BrowserPages().Length = 1))
            Assert.Equal("http://vendor.example/russia/thankyou_unikode_russian.html", BrowserPages()(0))
        End Using
        Registre.RegValue_Set(RegRoot.HKLM, SettingsKey, "Method", "Copy-Paste")
        File.WriteAllText(BrowserLog, "")
        Using aForm = Start()
            Threading.Thread.Sleep(500)
            Assert.Empty(BrowserPages())
            Assert.Equal("Copy-Paste", Stored("Method"))
        End Using
    End Sub
End Class
