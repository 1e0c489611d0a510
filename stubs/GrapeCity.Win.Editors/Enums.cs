// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// The enumerations the program's designers and code use, with the names they spell.
namespace GrapeCity.Win.Editors
{
    /// <summary>How CR/LF in pasted or assigned text is handled.</summary>
    public enum CrLfMode { NoControl = 0, Default = 0, Cut = 2, Disable = 2, Replace = 3, ReplaceSpace = 3, Append = 4 }

    /// <summary>How a tab character is handled.</summary>
    public enum TabCharMode { NoControl = 0, Default = 0, Allow = 0, Cut = 2, Disable = 2, Replace = 3, ReplaceSpace = 3, Append = 4 }

    /// <summary>Which spaces may be typed.</summary>
    public enum AllowSpace { None = 0, No = 0, Disabled = 0, Narrow = 1, Alphanumeric = 1, Wide = 2, Both = 3, All = 3, Enable = 3, NotSet = 3 }

    public enum EllipsisMode { None = 0, EllipsisEnd = 1, Normal = 1, Enabled = 1, Always = 1, Auto = 1, Hook = 2 }

    public enum FlatStyleEx { Standard = 0, System = 0, Flat = 1, Popup = 2, UltraFlat = 3, Report = 4, ThemedWithBorder = 5, Office2010 = 6 }

    /// <summary>Unit of MaxLength: characters or Shift-JIS bytes (full width = 2).</summary>
    public enum LengthUnit { Char = 0, Character = 0, Byte = 1 }

    /// <summary>What is selected when the control is entered.</summary>
    public enum HighlightText { None = 0, Fields = 1, All = 2, Always = 2 }

    public enum ValueProcessOption
    {
        Clear = 0, Nullify = 0, NullValue = 0, Restore = 1, Revert = 1, ResetToLastValue = 1,
        SetDefaultValue = 2, DefaultValue = 2, AdjustToMostClosedValue = 3, Correct = 3, AllowRangeValue = 4,
        Raise = 5, RaiseEvent = 5
    }

    /// <summary>Which signs a GcNumber accepts.</summary>
    public enum ValueSignControl { Default = 0, Both = 0, Undefined = 0, Positive = 1, Negative = 2 }

    public enum ButtonVisibility { NotShown = 0, Never = 0, ShowAlways = 1, Focused = 2 }

    public enum LineStyle { Single = 1, Solid = 1, ThinSolid = 1 }

    public enum CalendarType { Gengou = 0, YearMonth = 1 }

    public enum ReadingStringOutputMode { Auto = 0, Append = 1 }
}
