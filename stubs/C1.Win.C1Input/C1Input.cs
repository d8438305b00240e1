// Stand-in for ComponentOne C1Input (C1.Win.C1Input): C1TextBox on a WinForms TextBox and C1Label on a
// WinForms Label, with the value, format, mask, parse, validation and error settings the designers set
// (kept as set; the forms show and edit plain text) and the enums those settings are cast to.
// Value follows Text unless TextDetached is set; DataSource is kept, binding goes through DataBindings.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    /// <summary>
    /// Each of these enums has no members in this stub, so a value the designer casts to one is
    /// kept as a bare number. In C1Input each of them names its options.
    /// </summary>
    public enum DaylightTimeAdjustmentEnum { }
    public enum FormatTypeEnum { }
    public enum InitialSelectionEnum { }
    public enum ShowLiteralsEnum { }
    public enum PostValidationTypeEnum { }
    public enum PreValidationTypeEnum { }
    public enum VerticalAlignEnum { }
    [Flags] public enum FormatInfoInheritFlags { }
    [Flags] public enum MaskInfoInheritFlags { }
    [Flags] public enum DateTimeStyleFlags { }
    [Flags] public enum ParseInfoInheritFlags { }
    [Flags] public enum NumberStyleFlags { }
    [Flags] public enum PostValidationInheritFlags { }
    [Flags] public enum PreValidationInheritFlags { }
    [Flags] public enum RegexOptionFlags { }

    public class FormatInfo
    {
        public string CustomFormat { get; set; }
        public FormatTypeEnum FormatType { get; set; }
        public FormatInfoInheritFlags Inherit { get; set; }
        public string NullText { get; set; }
        public bool TrimEnd { get; set; }
        public bool TrimStart { get; set; }
    }

    public class MaskInfo
    {
        public bool AutoTabWhenFilled { get; set; }
        public bool CaseSensitive { get; set; }
        public bool CopyWithLiterals { get; set; }
        public string EditMask { get; set; }
        public bool EmptyAsNull { get; set; }
        public string ErrorMessage { get; set; }
        public MaskInfoInheritFlags Inherit { get; set; }
        public char PromptChar { get; set; }
        public ShowLiteralsEnum ShowLiterals { get; set; }
        public char StoredEmptyChar { get; set; }
    }

    public class ParseInfo
    {
        public bool CaseSensitive { get; set; }
        public string CustomFormat { get; set; }
        public DateTimeStyleFlags DateTimeStyle { get; set; }
        public bool EmptyAsNull { get; set; }
        public string ErrorMessage { get; set; }
        public FormatTypeEnum FormatType { get; set; }
        public ParseInfoInheritFlags Inherit { get; set; }
        public string NullText { get; set; }
        public NumberStyleFlags NumberStyle { get; set; }
        public bool TrimEnd { get; set; }
        public bool TrimStart { get; set; }
    }

    public class PostValidation
    {
        public bool CaseSensitive { get; set; }
        public string ErrorMessage { get; set; }
        public PostValidationInheritFlags Inherit { get; set; }
        public PostValidationTypeEnum Validation { get; set; }
        public Array Values { get; set; }
        public Array ValuesExcluded { get; set; }
    }

    public class PreValidation
    {
        public bool CaseSensitive { get; set; }
        public string ErrorMessage { get; set; }
        public PreValidationInheritFlags Inherit { get; set; }
        public string ItemSeparator { get; set; }
        public string PatternString { get; set; }
        public RegexOptionFlags RegexOptions { get; set; }
        public bool TrimEnd { get; set; }
        public bool TrimStart { get; set; }
        public PreValidationTypeEnum Validation { get; set; }
    }

    public class ErrorInfo
    {
        public bool BeepOnError { get; set; }
        public string ErrorMessage { get; set; }
        public string ErrorMessageCaption { get; set; }
        public bool ShowErrorMessage { get; set; }
        public object ValueOnError { get; set; }
    }

    /// <summary>An editable text box; the C1 settings are kept as set.</summary>
    public class C1TextBox : TextBox, ISupportInitialize
    {
        private object mValue;

        public C1TextBox()
        {
            DisplayFormat = new FormatInfo();
            EditFormat = new FormatInfo();
            MaskInfo = new MaskInfo();
            ParseInfo = new ParseInfo();
            PostValidation = new PostValidation();
            PreValidation = new PreValidation();
            ErrorInfo = new ErrorInfo();
        }

        /// <summary>When set, Value is kept apart from Text.</summary>
        public bool TextDetached { get; set; }

        /// <summary>The value shown: Text, or its own value when TextDetached; an empty text is DBNull when EmptyAsNull.</summary>
        public object Value
        {
            // Without TextDetached, this stub returns the plain text, or DBNull for empty text
            // with EmptyAsNull, and applies none of the format, mask, parse or validation
            // settings. In C1Input, C1TextBox converts and checks the text by those settings and
            // gives a value of its data type.
            get
            {
                if (TextDetached) return mValue;
                return Text.Length == 0 && EmptyAsNull ? (object)DBNull.Value : Text;
            }
            set
            {
                mValue = value;
                if (!TextDetached) Text = value == null || value is DBNull ? "" : Convert.ToString(value);
            }
        }

        public object DataSource { get; set; }
        public bool AcceptsEscape { get; set; }
        public bool CaseSensitive { get; set; }
        public bool CopyWithLiterals { get; set; }
        public int Culture { get; set; }
        public bool CurrentTimeZone { get; set; }
        public string CustomFormat { get; set; }
        public DaylightTimeAdjustmentEnum DaylightTimeAdjustment { get; set; }
        public string EditMask { get; set; }
        public bool EmptyAsNull { get; set; }
        public FormatTypeEnum FormatType { get; set; }
        public TimeSpan GMTOffset { get; set; }
        public InitialSelectionEnum InitialSelection { get; set; }
        public string NullText { get; set; }
        public bool ShowFocusRectangle { get; set; }
        public bool TrimEnd { get; set; }
        public bool TrimStart { get; set; }
        public bool UserCultureOverride { get; set; }
        public VerticalAlignEnum VerticalAlign { get; set; }
        public FormatInfo DisplayFormat { get; private set; }
        public FormatInfo EditFormat { get; private set; }
        public MaskInfo MaskInfo { get; private set; }
        public ParseInfo ParseInfo { get; private set; }
        public PostValidation PostValidation { get; private set; }
        public PreValidation PreValidation { get; private set; }
        public ErrorInfo ErrorInfo { get; private set; }

        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); }
    }

    /// <summary>A label showing its Text; the C1 settings are kept as set.</summary>
    public class C1Label : Label, ISupportInitialize
    {
        private object mValue;

        public C1Label()
        {
            FormatInfo = new FormatInfo();
            MaskInfo = new MaskInfo();
        }

        /// <summary>When set, Value is kept apart from Text.</summary>
        public bool TextDetached { get; set; }

        public object Value
        {
            // Without TextDetached the value here is just the label's text string, with no
            // FormatInfo or FormatType applied. C1Input's C1Label formats its value by those
            // settings.
            get { return TextDetached ? mValue : Text; }
            set
            {
                mValue = value;
                if (!TextDetached) Text = value == null || value is DBNull ? NullText : Convert.ToString(value);
            }
        }

        public bool CaseSensitive { get; set; }
        public int Culture { get; set; }
        public bool CurrentTimeZone { get; set; }
        public string CustomFormat { get; set; }
        public DaylightTimeAdjustmentEnum DaylightTimeAdjustment { get; set; }
        public FormatTypeEnum FormatType { get; set; }
        public TimeSpan GMTOffset { get; set; }
        public string NullText { get; set; }
        public bool TrimEnd { get; set; }
        public bool TrimStart { get; set; }
        public bool UserCultureOverride { get; set; }
        public FormatInfo FormatInfo { get; private set; }
        public MaskInfo MaskInfo { get; private set; }

        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); }
    }
}
