using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Windows.Forms;
namespace NumberBox
{
    public partial class NumberBox
    {
        private double mdblMin = 0;
        public double Min
        {
            //Minimum
            get
            {
                return mdblMin;
            }
            set
            {
                //Set our Min
                mdblMin = value;
            }
        }
        private double mdblMax = 0;
        public double Max
        {
            //Maximum
            get
            {
                return mdblMax;
            }
            set
            {
                //Set our Max
                mdblMax = value;
            }
        }
        public enum MinMaxType : byte
        {
            None,
            Min,
            Max,
            MinMax,
            GreaterThanZero
        }
        private MinMaxType mLimit = MinMaxType.None;
        public MinMaxType Limit
        {
            //Min, Max, or None types of values to limit
            get
            {
                return mLimit;
            }
            set
            {
                mLimit = value;
            }
        }
        public double Value
        {
            get
            {
                double result;
                try
                {
                    //Get the value of the text as a double
                    result = Conversions.ToDouble(Text);
                }
                catch (Exception)
                {
                    Text = "0";
                    result = 0;
                }
                return result;
            }
            set
            {
                //Set text from the double value
                Text = Conversions.ToString(value);
            }
        }
        private bool mblnAllowDecimal = false;
        public bool AllowDecimal
        {
            get
            {
                return mblnAllowDecimal;
            }
            set
            {
                mblnAllowDecimal = value;
            }
        }
        private char mcharDecimalSymbol;
        private bool AllowNegative
        {
            get
            {
                //Return if we can have negitive numbers
                return !((mLimit == MinMaxType.Min | mLimit == MinMaxType.MinMax) & (mdblMin >= 0) | mLimit == MinMaxType.GreaterThanZero);
            }
        }

        public NumberBox() : base()
        {
            this.KeyPress += NumberBox_KeyPress;
            this.TextChanged += NumberBox_TextChanged;
            InitializeComponent();
            //Get our decimal symbol from the usercomputer's culture settings
            mcharDecimalSymbol = Conversions.ToChar(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);
            Text = "0";
        }

        private void NumberBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            //If it's backspace...
            if (e.KeyChar == '\b')
            {
                //And we are -0 with the minus highlighted...
                if (Text == "-0" & this.SelectionStart == 1 & this.SelectionLength == 1)
                {
                    //Then go to 0 and exit.
                    Text = "0";
                    this.SelectAll();
                    e.Handled = true;
                    return;
                }
            }
            else
            {
                //If we have decimals enabled and people are using the decimal key...
                if (e.KeyChar == mcharDecimalSymbol && mblnAllowDecimal == true)
                {
                    //Make sure that our text doesn't already have a decimal in it or our selected text has a decimal
                    if (!Text.Contains(mcharDecimalSymbol.ToString()) | this.SelectedText.Contains(mcharDecimalSymbol.ToString()))
                    {
                        //Make sure we don't have it at the front of the text box
                        if (!(this.SelectionStart == 0 && Text.StartsWith("-", StringComparison.Ordinal)))
                        {
                            //If we are at the start...
                            if (this.SelectionStart == 0)
                            {
                                //Then add a 0 and skip the cursor forward
                                this.SelectedText = "0";
                                this.SelectionStart = 1;
                                return;
                            }

                            if (Text.StartsWith("-", StringComparison.Ordinal) && this.SelectionStart == 1)
                            {
                                //Then add a 0 and skip the cursor forward
                                this.SelectedText = "0";
                                this.SelectionStart = 2;
                            }

                            return;
                            //Now, it will allow the key to go through
                        }
                    }
                }

                //If it's a negative character at the start and we are allowing it...
                if (e.KeyChar == '-' && AllowNegative && this.SelectionStart == 0)
                {
                    //If we don't have one in the text box at all...
                    if (!Text.Contains("-"))
                    {
                        //We can add to the start at all times.
                        return;
                    }
                    //If we are replacing the one already there...
                    if (this.SelectedText.Contains("-"))
                    {
                        //Then, now its ok to insert the - at the start.
                        return;
                    }
                }

                //Only have number chars
                if (!Versioned.IsNumeric(e.KeyChar))
                {
                    e.Handled = true;
                }
            }
        }

        private void NumberBox_TextChanged(object sender, EventArgs e)
        {
            //If we are blank...
            if (Text == "")
            {
                //Set our box to 0
                Text = "0";
                this.SelectAll();
            }
            //If we are just the negative...
            if (Text == "-")
            {
                //Select the 0 after it and set as -0
                Text = "-0";
                this.SelectionStart = 1;
                this.SelectionLength = 1;
            }
            //If we are just a decimal...
            if (Text == mcharDecimalSymbol.ToString())
            {
                //Add a 0 in front so it becomes a decimal
                Text = "0" + mcharDecimalSymbol;
                this.SelectionStart = 0;
                this.SelectionLength = 1;
            }
            //If we are just a negative decimal...
            if (Text == "-" + mcharDecimalSymbol)
            {
                //Add a 0 before the decimal so it becomes a decimal
                Text = "-0" + mcharDecimalSymbol;
                this.SelectionStart = 1;
                this.SelectionLength = 1;
            }
            //If we are set to limit our Min or Min & Max...
            if (mLimit == MinMaxType.Min | mLimit == MinMaxType.MinMax)
            {
                //Make sure we don't have less than our min num in it
                if (Value < mdblMin)
                {
                    Value = mdblMin;
                    this.SelectAll();
                }
            }
            //If we are set to greater than zero, make sure we don't go below zero
            if (mLimit == MinMaxType.GreaterThanZero && Value < 0)
            {
                Value = 0;
                this.SelectAll();
            }
            //If we are set to limit our Max or Min & Max...
            if (mLimit == MinMaxType.Max | mLimit == MinMaxType.MinMax)
            {
                //Make sure we don't have more than our max num in it
                if (Value > mdblMax)
                {
                    Value = mdblMax;
                    this.SelectAll();
                }
            }
        }
    }
}
