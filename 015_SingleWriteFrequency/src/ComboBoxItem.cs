namespace Single_Write_Frequency
{
    /// <summary>
    /// A combo box entry that shows its text and carries a driver value.
    /// </summary>
    class ComboBoxItem
    {
        private readonly string text;
        private readonly int value;

        public ComboBoxItem(string text, int value)
        {
            this.text = text;
            this.value = value;
        }

        public int GetValue
        {
            get { return value; }
        }

        public override string ToString()
        {
            return text;
        }
    }
}
