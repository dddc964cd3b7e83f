''' <summary>
''' Enumerations that name the form builder's choices: where a positioned item sits along the four
''' edges, how it moves, which menu icon or library image is used, and which visual control a view
''' set, string list or string value becomes. Several enums set explicit values, and some of those
''' line up with enmVisualType, whose members number from 0 in order. Others also number from 0, so
''' inserting a member renumbers every member after it. enmVisualType is Friend, so it is visible
''' only inside this assembly, while the rest are Public.
''' </summary>
Public Enum enmPositionSet
    ''' <summary>
    ''' DefaultPosition is -2, outside the 1 to 12 range of the real positions, so it never collides
    ''' with one of them.
    ''' </summary>
    DefaultPosition = -2
    TopLeft = 1
    TopMiddle = 2
    TopRight = 3
    BottomLeft = 4
    BottomMiddle = 5
    BottomRight = 6
    LeftLower = 7
    LeftMiddle = 8
    LeftUpper = 9
    RightLower = 10
    RightMiddle = 11
    RightUpper = 12
    ''' <summary>
    ''' Left is an alias with the value 8, so Left and LeftMiddle compare equal, and turning 8 back
    ''' into a name may give either of them.
    ''' </summary>
    Left = LeftMiddle
End Enum

''' <summary>
''' Numbering starts at 1, so a variable that was never assigned holds 0, which matches no named
''' mobility.
''' </summary>
Public Enum enmMobilitySet
    Fixed = 1
    Bounder = 2    'One that stays on boundary of form
    Neighbour = 3  'One that stays on one side of emerging form
End Enum

''' <summary>
''' Undefined takes the value 0, so an unassigned variable reads as Undefined, and each icon after
''' it counts up by one in the order listed.
''' </summary>
Public Enum enmMenuIcon
    Undefined
    arrow_blue_down
    arrow_blue_left
    arrow_blue_right
    arrow_blue_up
    arrow_green_down
    arrow_green_left
    arrow_green_right
    arrow_green_up
    attach
    clear
    clock
    clock_alarm
    compu
    compu_god
    copy
    cut
    doc
    doc_copy
    doc_copy_lg
    doc_copy_md
    doc_dupl
    doc_dupl_plus
    doc_lg
    doc_new
    doc_new_md
    doc_tabbed_new
    earth
    edit
    edit_copy
    edit_cut
    edit_delete
    edit_paste
    email_forward
    email_receive
    email_send
    find
    flag_finish
    flag_red
    flag_white
    folder_close
    folder_open
    font
    font2
    grey_cross
    help
    hourglass
    icon_mail
    icon_print
    is_greater
    is_lesser
    letter
    letter2
    mail
    mail2
    mail_lg
    mail_md
    media_fast_forward
    media_pause
    media_rewind
    open_doc
    page
    page_new
    paste
    person
    post
    print
    print_thin
    print_thin_lg
    print_thin_md
    punc_at_sign
    punc_colon
    punc_dollar
    punc_exclaim
    punc_hash
    punc_percent
    punc_plus
    punc_pound
    punc_question
    punc_star
    red_cross
    reply
    reply_all
    reply_green
    save
    save_disc
    save_zip
    search
    select1
    select2
    small_world
    stop_sign
    target
    tasks1
    tasks2
    tick
    timer_new
    timer_old
    traffic_light_amber
    traffic_light_green
    traffic_light_red
    trash
End Enum

''' <summary>
''' Library image keys, most of them in pairs of a full image and an _sm variant. clsUDBitmap passes
''' a member to gobjCorePod.bmpBitmap to fetch the picture, and Undefined is 0.
''' </summary>
Public Enum enmLib
    Undefined
    arrow_blue_down
    arrow_blue_down_sm
    arrow_blue_left
    arrow_blue_left_sm
    arrow_blue_right
    arrow_blue_right_sm
    arrow_blue_up
    arrow_blue_up_sm
    arrow_green_right
    arrow_green_right_sm
    attach
    attach_sm
    colon
    colon_sm
    copy
    copy_sm
    cut
    cut2_sm
    cut_sm
    doc
    doc_dupl
    doc_mult_sm
    doc_new
    doc_new_sm
    doc_sm
    env              'envelope
    env_sm
    file_close
    file_close_sm
    file_open
    file_open_sm
    font
    font_sm
    forward24
    forward_sm
    greater
    greater_sm
    grey_cross
    grey_cross_sm
    lesser
    lesser_sm
    letter
    letter2
    letter2_sm
    letter_sm
    mail
    mail_sm
    new_doc_dupl
    new_doc_dupl_sm
    open_fol
    open_fol_sm
    paste
    paste_sm
    pause
    pause_sm
    printer_thin
    printer_thin_sm
    receive
    receive_sm
    red_cross
    red_cross_sm
    reply
    reply_all
    reply_all_sm
    reply_sm
    save_disk
    save_disk_sm
    save_zip
    save_zip_sm
    select_bul
    select_bul_sm
    select_text
    select_text_sm
    send
    send_sm
    stop_but
    stop_but_sm
    swoosh_arrow
    tasks
    tasks_sm
    thin_arrow
    thin_arrow_half
    thin_arrow_half_sm
    thin_arrow_sm
    tick
    tick_sm
    trash
End Enum

''' <summary>
''' ListView is 13 and Custom is 14, the same numbers as enmVisualType.VisualListView and
''' VisualCustom.
''' </summary>
Public Enum enmViewSet
    ListView = 13
    Custom = 14
End Enum

''' <summary>
''' Numbered from 0, so these values do not line up with enmVisualType. clsUDStringList builds no
''' control for Custom.
''' </summary>
Public Enum enmStringList
    ListBox         'one box, scrollbar with fixed selection
    ListBoxMultiSelect  'one box, scrollbar with multi selection
    CheckedListbox  'one box, scrollbar with only one selection allowed
    CheckedListboxMultiSelect   'one box, scrollbar with multi selection
    Combobox        'headline, can be dropped down to present list
    CheckChoice     'multi default checkbox choices
    RadioChoice     'single default radio choices
    Custom
End Enum

''' <summary>
''' Label 1, Textbox 2, Custom 14, LabelSeparator 15 and LabelGradient 16 match VisualLabel,
''' VisualTextbox, VisualCustom, VisualSeparator and VisualGradient. PasswordBox has the value 2,
''' the same as Textbox, so a Select Case in clsUDString reaches the Textbox branch for both.
''' </summary>
Public Enum enmString
    Label = 1
    LabelSeparator = 15
    LabelGradient = 16
    Textbox = 2
    PasswordBox = 2
    Custom = 14
End Enum

''' <summary>
''' The siting values run from 1 to 4, so 0 names no siting.
''' </summary>
Public Enum enmMenuSitingSet
    enmMenuDefaultSiting = 1
    enmMenuMain = 2
    enmMenuContext = 3
    enmMenuMainAndContext = 4
End Enum

''' <summary>
''' Standard is 0, so it is the value of an unassigned variable.
''' </summary>
Public Enum enmMenuStyleSet
    Standard
    VisualStudio
    Reds
    Greens
    Blues
    Yellows
    Greys
End Enum

''' <summary>
''' The members count up from VisualCheckbox = 0 (VisualListView 13, VisualCustom 14,
''' VisualSeparator 15, VisualGradient 16). Reordering them breaks the numeric match with enmString
''' and enmViewSet, and clsUDFloat and clsUDInteger compare their own visual types against
''' VisualCustom.
''' </summary>
Friend Enum enmVisualType
    VisualCheckbox
    VisualLabel
    VisualTextbox
    VisualPasswordBox
    VisualDateTimePicker
    VisualListbox
    VisualListboxMultiSelect
    VisualCheckedListBox
    VisualCombobox
    VisualCheckChoice
    VisualRadioChoice
    VisualGrid
    VisualBitmap
    VisualListView
    VisualCustom
    VisualSeparator
    VisualGradient
End Enum
