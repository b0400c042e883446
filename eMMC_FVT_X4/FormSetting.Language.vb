' Sets the display text of the settings form (tab pages, group boxes, labels, check boxes, buttons
' and tool tips) in either Chinese or English. UpdateLang_Form passes each caption as a
' Chinese/English pair to Lang, from the imported module, and assigns the result to the control.
' The About box is the exception: its text comes from GetAppAbout, which branches on mLanguage
' itself. The two therefore depend on separate language sources that must agree for the form to
' show a single language.
Imports UP2013Module.ModuleDLL

Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only assigns Text properties and tool tips, so it can be run again to re-label the form.
    ''' Each control except the WR_REL check box is overwritten every time; that one changes only
    ''' when the OEM test below matches.
    ''' </summary>
    Private Sub UpdateLang_Form()
        'Language
        TabPageAlgo.Text = Lang("算法设置", "Setting")
        ' The line-continuation underscore lets the long Chinese/English pair span lines. This and
        ' the other long label texts are guidance for the user; nothing in this method checks that
        ' EXT_CSD or a buffer is actually selected.
        LabelAlgo.Text = Lang("为确保写完资料能正常开机, 必须选择读写EXT_CSD; 要写入BOOT、RPMB或者GPP区, 必须首先打开文件到缓冲区, 读入时自动创建缓冲区。", _
            "To ensure the machine can work after programmed, EXT_CSD must be programmed. if you want to program BOOT, RPMB, GPP area, you must first open the file into the buffer.")
        GroupBoxAlgo.Text = Lang("烧录流程", "Program Process")
        CheckBoxCheckId.Text = Lang("检查器件", "Check Device ID")
        CheckBoxErase.Text = Lang("擦除", "Erase Device")
        CheckBoxBlankAfterErase.Text = Lang("擦除后查空", "Blank Check after Erase")
        CheckBoxProgram.Text = Lang("编程(内含快速校验T)", "Program Device and fast verify ")
        CheckBoxVerify.Text = Lang("校验", "Verify Device")
        GroupBoxReadOptions.Text = Lang("烧录选项", "Program Options")
        CheckBoxCopyMode.Text = Lang("拷贝模式", "Copy Mode")
        CheckBoxVerifyAfterRead.Text = Lang("读取后校验", "Verify after Read")
        CheckBoxCanIdError.Text = Lang("器件ID不符终止操作", "ID error then stop program")
        ' The tool tip is attached to the label beside the ID-error check box, so hovering over
        ' the label shows the hint.
        ToolTip1.SetToolTip(LabelCanIdError, Lang("请根据烧录需求填写指定ID值...", "Please fill in the specified ID value according to the program requirements..."))
        GroupBoxAc.Text = Lang("访问区域", "Access Area")
        CheckBoxUser.Text = Lang("读写 USER", "USER Area")
        CheckBoxExtcsd.Text = Lang("读写 EXT_CSD", "EXT_CSD Register")
        CheckBoxBoot1.Text = Lang("读写 BOOT1", "BOOT Area Partition 1")
        CheckBoxBoot2.Text = Lang("读写 BOOT2", "BOOT Area Partition 2")
        CheckBoxRPMB.Text = Lang("读写 RPMB", "RPMB Area")
        CheckBoxGpp1.Text = Lang("读写 GPP1", "GPP1 Area")
        CheckBoxGpp2.Text = Lang("读写 GPP2", "GPP2 Area")
        CheckBoxGpp3.Text = Lang("读写 GPP3", "GPP3 Area")
        CheckBoxGpp4.Text = Lang("读写 GPP4", "GPP4 Area")
        ''Normal
        TabPageNormal.Text = Lang("常用设置", "General")
        ' Here and below, " _ & " joins string pieces inside one argument, so each Lang call still
        ' receives exactly two strings.
        LabelNormal.Text = Lang("通常情况下只需要读写2048MB以内的USER区; " _
                                & "必须根据不同机型, 配置 BOOT /RPMB区大小和设置常用EXT_CSD值。", _
                                "Normally you only need to read and program 2048MB data of the USER area ; " _
                                & "According to different model, configuration BOOT / RPMB area size and set common EXT_CSD value")
        GroupBoxSetUserSize.Text = Lang("用户读写区域(USER)", "USER Area Access Range")
        LabelUserStartAddress.Text = Lang("起始地址(Hex)", "Start Address(H)")
        LabelUserEndAddress.Text = Lang("结束地址(Hex)", "End Address(H)")
        LabelSelectUserSize.Text = Lang("选择容量(MB)", "Select Size(H)")
        CheckBoxReadUserAllSize.Text = Lang("读取全部", "Read ALL")
        CheckBoxEraseUserAllSize.Text = Lang("擦除全部", "Erase ALL")
        GroupBoxExtCsd.Text = Lang("设置常用 EXT_CSD", "Common EXT_CSD")
        CheckBoxExtCsd179.Text = Lang("EXT_CSD[179]", "EXT_CSD[179]")
        CheckBoxExtCsd177.Text = Lang("EXT_CSD[177]", "EXT_CSD[177]")
        CheckBoxExtCsd162.Text = Lang("EXT_CSD[162]", "EXT_CSD[162]")
        GroupBoxSetBootRPMB.Text = Lang("配置 BOOT/RPMB Size(KB)", "Configur BOOT/RPMB Size (KB)")
        ' Label1 carries the BOOT/RPMB sizing warning; the Chinese text adds a note about
        ' multiples of 8 or 4 that the English text does not contain.
        Label1.Text = Lang("不同芯片必须参考器件手册来配置BOOT与RPMB的大小, 请谨慎操作。" _
                           & "BOOT与RPMB的大小是128KB的倍数, 而BOOT的倍数值通常为8或4的倍数。", _
                           "Setting the BOOT/RPMB size must refer to the device datasheet. " _
                           & "BOOT/RPMB area size is multiples of 128KB. Please careful operation.")
        CheckBoxBootSize.Text = Lang("BOOT Size", "BOOT Size")
        CheckBoxRPMBSize.Text = Lang("RPMB Size", "RPMB Size")
        ButtonSetBootRpmbSize.Text = Lang("设  置", "Setting")
        ' SetToolTip replaces any tool tip already set on the control, so repeated calls swap the
        ' hint language instead of stacking hints.
        ToolTip1.SetToolTip(ButtonSetBootRpmbSize, _
                            Lang("设置芯片 BOOT/RPMB Size...", "Set eMMC BOOT/RPMB Size..."))
        ButtonReadBootRpmbSize.Text = Lang("读  取", "Read")
        ToolTip1.SetToolTip(ButtonReadBootRpmbSize, _
                            Lang("读取芯片 BOOT/RPMB Size...", "Read eMMC BOOT/RPMB Size..."))
        'Otp
        TabPageOtp.Text = Lang("OTP设置", "OTP")
        ' The text describes WrRel and SLC as one-time settings that must be applied together.
        ' This method only labels the OTP tab and does not apply either setting.
        LabelPartitions.Text = Lang("开启WrRel(可靠性写)与SLC让芯片读写性能更可靠, " _
                                    & "但会减少容量, 尤其是SLC可能减少40%左右的容量; " _
                                    & "WrRel与SLC为OTP, 必须同时设置并一次完成。", _
                                    "Set device WrRel and SLC will reduce the area size. " _
                                    & "Set WrRel and SLC is OTP mode. WrRel and SLC mode must be set at the same time.")
        GroupBoxUserArea.Text = Lang("设置 USER Area", "Setting USER Area")
        GroupBoxGpp.Text = Lang("设置 GPP Area", "Setting GPP Area")
        ' For the OEM values "PRO" and "Y", the WR_REL check box gets fixed English text and a
        ' tool tip in every language. For any other value, its caption stays as it was before the
        ' call.
        Dim OemStrings() As String = {"PRO", "Y"}
        ' Array Contains uses default string equality, which is case-sensitive, so "pro" or "y "
        ' would not match.
        If OemStrings.Contains(mOpt.Oem) Then
            CheckBoxSetUserRel.Text = "WR_REL (NEXT)"
            ToolTip1.SetToolTip(CheckBoxSetUserRel, "Set eMMC WR_REL properties, if not then next operate...")
        End If
        'ExtCsd
        LabelExtcsd.Text = Lang("下表为全部EXT_CSD的内容, 不同机型有不同的值, " _
                                & "通常只需要读写179,177,162即可; " _
                                & "如需要修改其它地址的值, 请联系我们。", _
                                "The table of contents for the entire EXT_CSD, usually we only need to read and program 179、177、162; " _
                                & "If you need to modify the value of other addresses, please contact us.")
        ' The group box holding the full EXT_CSD table keeps its generic designer name, GroupBox4,
        ' but gets a localized caption like the named controls.
        GroupBox4.Text = Lang("全部 EXT_CSD", "ALL EXT_CSD")
        ButtonCompareExtCsd.Text = Lang("比  较", "Compare")
        ' The Compare hint states that EXT_CSD is read from the device in socket #1 and compared
        ' with the buffer. Only the text is set here.
        ToolTip1.SetToolTip(ButtonCompareExtCsd, _
                            Lang("从适配器#1的芯片读取 EXT_CSD 数据，与缓冲区的芯片数据比较...", _
                                 "Read eMMC EXT_CSD Register from Socket #1 device, then compare data with buffer..."))
        ButtonReadExtCsd1.Text = Lang("读  取", "Read")
        ToolTip1.SetToolTip(ButtonReadExtCsd1, Lang("读取芯片 EXT_CSD Register...", "Read eMMC EXT_CSD Register..."))
        'Info
        TabPageInfo.Text = Lang("芯片信息", "Info")
        ' The English info text is much shorter than the Chinese one; each is shown as written.
        LabelInfo.Text = Lang("芯片基本信息, 以即时读取到的最新状态为准; " _
                              & "根据该信息和EXT_CSD的值, " _
                              & "可以判断资料不正常的原因, 比较不同版本资料的异同。", _
                              "IC information reference programmer to read the result")
        GroupBoxICInfo.Text = Lang("基本信息", "Device Information")
        ButtonParseExtCsd.Text = Lang("分  析", "Analyze")
        ToolTip1.SetToolTip(ButtonParseExtCsd, Lang("分析芯片基本信息...", "Analyze eMMC Device Information..."))
        ButtonReadExtCsd2.Text = Lang("读  取", "Read")
        ToolTip1.SetToolTip(ButtonReadExtCsd2, Lang("读取芯片基本信息...", "Read eMMC Device Information..."))
        'About
        TabPageAbout.Text = Lang("关于", "About")
        LabelAbout.Text = Lang("版权和责任声明, 使用本算法前请务必清楚阅读。", _
                               "Please be sure to read the copyright and declaration of responsibility before using this algorithm.")
        GroupBoxAbout.Text = Lang("版权和责任声明", "Copyright and declaration of responsibility ")
        ' Unlike every other control, the About text is not routed through Lang; GetAppAbout
        ' selects the language from mLanguage.
        txtAbout.Text = GetAppAbout()
        ' The ampersand marks the access key, so Alt+O, Alt+D and Alt+X work on these buttons. The
        ' Chinese captions keep the same letters in brackets, so the shortcuts do not change with
        ' the language.
        ButtonOk.Text = Lang("确定(&O)", "&Ok")
        ButtonDefault.Text = Lang("默认(&D)", "&Default")
        ButtonCancel.Text = Lang("取消(&X)", "E&xit")
    End Sub

    Private Function GetAppAbout() As String
        Dim value As String = ""
        ' Only the exact string "Chinese" selects the Chinese text. Any other value, including an
        ' empty one, falls through to English.
        If mLanguage = "Chinese" Then
            ' The first paragraph is assigned rather than appended, so value starts fresh. Each
            ' following line appends with value = value & ..., which keeps the paragraph order as
            ' written.
            value = "  " & "本算法为免费定制算法, 用户须在使用合法资料前提下烧写芯片。" & vbCrLf
            value = value & "  " & "本算法及其拷贝均为本公司的产品, " & _
                "其知识产权归本公司所有。" & vbCrLf
            value = value & "  " & "您明确了解并且同意:您因为使用本算法所造成之任何损失和风险将由您独自承担, " & _
                "在相关法律所允许最大范围内, 生产厂商及其经销商不承担任何瑕疵担保责任, " & _
                "不论其为明示或默示者, 其中包括但不限于适合某特定用途以及不侵害他人权益之默示担保责任。" & vbCrLf
            value = value & "  " & "生产厂商不能保证本算法的功能完全符合您的需要, " & _
                "亦不能保证其没有错误或缺陷, " & _
                "或者这种错误和缺陷能被及时纠正。" & _
                "生产厂商不保证本算法在任何情况下在任何计算机上均有效。" & vbCrLf
            value = value & "  " & "本算法的软件升级是义务而非责任, " & _
                "因软件升级或者延迟升级所造成的直接或间接损失, 生产厂商不承担任何责任。" & vbCrLf
            value = value & "  " & "在相关法律所允许之最大范围内, " & _
                "生产厂商或其经销商对于您因使用或不能使用本算法而遭受之特别、衍生性、直接或间接损害" & _
                "（包括但不限于营业利益之损失、营业中断、业务信息、文档、数据丢失或其他有限或无形损失）不负责任何损害赔偿责任。" & _
                "此项规定不因您事先告知生产厂商或其经销商该损害发生之可能性而有所不同。" & vbCrLf
            ' The Chinese text ends without a trailing vbCrLf.
            value = value & "  " & "更多信息请参看《THE END USER'S PERMISSION AGREEMENT》。"
        Else
            ' The English branch also starts by assigning rather than appending and follows the
            ' same two-space-indent, one-paragraph-per-append pattern.
            value = "  This customize algorithm is free, the user must use legal data to program device." & vbCrLf
            value = value & "  THE SOFTWARE PRODUCT and any copy authorized by vendor belongs to Manufacturer, " & _
                "and its intellectual property right belongs to Manufacturer. " & vbCrLf
            value = value & "  Manufacturer shall promise to all the individuals and all the entities " & _
                "who have bought THE SOFTWARE PRODUCT and agreed to abide by the clauses of THE AGREEMENT " & _
                "that within 90 days from your purchase for THE SOFTWARE PRODUCT, " & _
                "if it can not executed properly caused by the memory medium's abnormity, " & _
                "Manufacturer will give you a replacement for THE SOFTWARE PRODUCT after it is examined. " & _
                "But this does not apply following situations: " & _
                " be executed properly because of THE SOFTWARE PRODUCT cannot be used caused by " & _
                "the users' incorrect operation, man-made damage, illegal use, accident or the lost of medium." & vbCrLf
            value = value & "  You expressly acknowledge and agree that the use of THE PRODUCT " & _
                "and its documentation is at your sole risk. " & vbCrLf
            value = value & "  Manufacturer shall not promise that the functions contained in THE PRODUCT " & _
                "will meet your requirements, or that the operation of THE PRODUCT " & _
                "will be uninterrupted or error-free, or that defects in THE PRODUCT will be corrected." & vbCrLf
            value = value & "  Manufacturer shall not promise that THE PRODUCT can be used and effective " & _
                "on any condition and in any computer." & vbCrLf
            ' Unlike the Chinese branch, the English text ends with a trailing line break, so the
            ' box shows one empty line after it.
            value = value & "  For more information, please read 《THE END USER'S PERMISSION AGREEMENT》." & vbCrLf
        End If
        ' Both branches assign value before returning, so the result is never the initial empty
        ' string.
        Return value
    End Function

End Class
