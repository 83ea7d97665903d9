' Recolors the main form's menus, buttons, labels, panel and picture boxes from two user settings,
' SystemColor for backgrounds and TextColor for text. FillColors works in two passes: first every
' listed control's BackColor, then the ForeColor of the controls that show text. Each assignment
' reads its setting again and parses it again, so the form carries no color state of its own and
' calling FillColors again applies whatever the settings hold at that moment. Only controls named
' here are recolored; any control not listed keeps the color it already has.
Partial Public Class Frm_Main
    Inherits Frm_Design

    ''' <summary>
    ''' Sets colors on fixed controls and returns nothing. A control added to the form is not
    ''' covered until it gets a line here, usually one in the BackColor pass and one in the
    ''' ForeColor pass. Each line converts its value on its own, so if a setting cannot be
    ''' converted, the exception stops the method at the first line that reads it. Controls set
    ''' before that line keep their new colors and the rest keep their old ones.
    ''' </summary>
    Public Sub FillColors()
        ' The stored setting becomes text through ToString, CInt turns that text into an Integer,
        ' and Color.FromArgb reads the Integer as a packed 32-bit ARGB value with alpha in the
        ' high byte. For example, "-16777216" is 0xFF000000, opaque black, and "-1" is 0xFFFFFFFF,
        ' opaque white. "16777215" is 0x00FFFFFF, which is white with alpha 0 and therefore fully
        ' transparent. Text that is not numeric makes CInt throw an InvalidCastException.
        lbl_Error.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' Only the strip itself gets the background color here. The top-level menu items get no
        ' BackColor of their own in this method, only a ForeColor in the second pass.
        MenuStrip1.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' The form's buttons are recolored one by one in this block. Each one receives the same
        ' parsed SystemColor value, and each gets a matching ForeColor line later in the method.
        Button2.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Users.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Products.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Purchases.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Reports.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Sales.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Suppliers.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Customers.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Button1.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Button3.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' Panel2 gets a background here and no ForeColor anywhere in this method.
        Panel2.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' This block covers the picture boxes and btn_Keyboard. They get only a BackColor and no
        ' ForeColor line at all, so their text or image colors stay as they were.
        PictureBox6.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Pic_Email.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Pic_Face.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Pic_Whats.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' The two contact labels are the only items in this block that also get a text color,
        ' applied near the end of the method.
        lbl_ContactUs.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        lbl_telphone.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Pic_Ph.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Pic_Em.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        btn_Keyboard.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' Each dropdown menu item is colored by its own line, from here down to the end of the
        ' BackColor pass. An item left off this list keeps its earlier background even when the
        ' items around it change.
        Sub_Persons.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_Company.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_Branches.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem1.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_Units.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_Tax.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        العملاتToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        التنبيهاتToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        المهامالاساسToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        متابعةالحلاقينToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' The numbered ToolStripMenuItem entries follow the same pattern as the named items; each
        ' one that gets a BackColor here also gets a matching ForeColor line in the second pass.
        ToolStripMenuItem16.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem20.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem17.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem18.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem19.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Men_Stores.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_ItemsGroup.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' The user and customer/supplier items are colored with the same SystemColor value as the
        ' rest.
        Sub_Users.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Sub_CustAndSupp.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        دوامالموظفينToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem21.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ToolStripMenuItem22.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        الدعمالفنيToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        عنالبرنامجToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        الدعمالفنيToolStripMenuItem1.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' Sub_ProgramSetting is set the same way as every other item. Changing SystemColor
        ' therefore also recolors the entry for the settings screen.
        Sub_ProgramSetting.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        تقاريرالمبيعاتToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        تقاريرالمشترياتToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        مجموعةالعروضToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        العروضToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' Sub_Items gets its background here, and its text color is set further down in the
        ' foreground block.
        Sub_Items.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        المستودعToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' Sub_Purchase takes the shared background now. Its ForeColor line appears later in the
        ' second pass.
        Sub_Purchase.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        سندصرفToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        بدايةالصندوقToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        ' Sub_Sale is treated like Sub_Purchase, with its background set here and its text color
        ' set in the second pass.
        Sub_Sale.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        سندقبضToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        تعريفالمصاريفToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ادخالالمصاريفToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        التقاريرToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        النسخةالاحتياطيةToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        اعداداتالمواعيدToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        نظامالجردToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        الاضافاتToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        اعداداتالميزانToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))

        كشفحسابعميلToolStripMenuItem.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' ToolStripMenuItem4 gets its background and its text color together here instead of in
        ' the two separate passes. Because BackColor and ForeColor are independent properties,
        ' this order gives the same result as splitting them.
        ToolStripMenuItem4.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        ' TextColor is converted through the same ToString, CInt and FromArgb chain, so the same
        ' numeric rules and the same failure cases apply. The first failing TextColor read leaves
        ' every background already applied.
        ToolStripMenuItem4.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        اعداداتالميزانToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ' The foreground pass mostly mirrors the background list, so the text and background
        ' colors of one item always come from the two separate settings. If the two settings hold
        ' the same value, text on those controls matches its background.
        lbl_Error.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' MenuStrip1's ForeColor is set separately from the ForeColor of each of its items, so
        ' every item that shows text also gets its own line below.
        MenuStrip1.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' These button lines pair one-to-one with the button BackColor lines in the first pass.
        Button2.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Users.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Products.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Purchases.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Reports.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Sales.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Suppliers.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        btn_Customers.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Button1.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Button3.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        نظامالجردToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ' The dropdown items get their text color here, in roughly the order of the background
        ' pass. Only the relative order against a failing conversion matters.
        Sub_Persons.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Company.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Branches.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem1.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Units.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Tax.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        العملاتToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        التنبيهاتToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        المهامالاساسToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        متابعةالحلاقينToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ' The numbered items here receive the same TextColor as the named items.
        ToolStripMenuItem16.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem20.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem17.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem18.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem19.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Stores.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_ItemsGroup.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Users.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_CustAndSupp.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        دوامالموظفينToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem21.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem22.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        الدعمالفنيToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        عنالبرنامجToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        الدعمالفنيToolStripMenuItem1.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' Sub_ProgramSetting's text follows TextColor as well, so it changes along with every
        ' other menu item.
        Sub_ProgramSetting.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        تقاريرالمبيعاتToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        تقاريرالمشترياتToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        مجموعةالعروضToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        العروضToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Sub_Items.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        المستودعToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' The top-level menu items get only a text color. Their background comes from MenuStrip1,
        ' which was set in the first pass.
        ToolStripMenuItem3.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_MainInfo.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Sales.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Purchases.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ToolStripMenuItem2.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Reports.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Settings.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Tools.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Men_Exit.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' Sub_Purchase gets the text color that pairs with the background it received in the first
        ' pass.
        Sub_Purchase.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        سندصرفToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        بدايةالصندوقToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))

        ' Sub_Sale is handled the same way as Sub_Purchase, so both entries end up with matching
        ' background and text colors.
        Sub_Sale.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        سندقبضToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        تعريفالمصاريفToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ادخالالمصاريفToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        التقاريرToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        النسخةالاحتياطيةToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        اعداداتالمواعيدToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        كشفحسابعميلToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        ' The contact labels are recolored near the end of the method. A conversion failure
        ' anywhere earlier therefore leaves their text in its old color.
        lbl_ContactUs.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        lbl_telphone.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        الاضافاتToolStripMenuItem.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
    End Sub

End Class
