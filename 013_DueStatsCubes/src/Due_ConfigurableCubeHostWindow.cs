using System;
using System.Windows.Forms;

namespace Due.Stats.Cubes
{
    /// <summary>
    /// The window of the cube viewer: the cube host (grid or chart) and a tool bar to pick, add, delete and save
    /// the configuration variants (saved layouts) through the runner that opened it.
    /// </summary>
    public class Due_ConfigurableCubeHostWindow : Form
    {
        readonly Due_IConfigurationVariantHandler _variantHandler;
        readonly ToolStripComboBox _variants = new ToolStripComboBox();
        readonly ToolStripTextBox _newVariantName = new ToolStripTextBox();
        string _currentConfigurationVariantName;
        bool _loadingVariants;

        public Due_ConfigurableCubeHostWindow(Due_IConfigurationVariantHandler variantHandler)
        {
            _variantHandler = variantHandler;
            Width = 900;
            Height = 600;
            ConfigurableCubeHost = new Due_ConfigurableCubeHost { Dock = DockStyle.Fill };

            _variants.DropDownStyle = ComboBoxStyle.DropDownList;
            _variants.SelectedIndexChanged += Variants_SelectedIndexChanged;
            ToolStrip toolStrip = new ToolStrip();
            toolStrip.Items.Add(new ToolStripLabel("Configurazione:"));
            toolStrip.Items.Add(_variants);
            toolStrip.Items.Add("Salva", null, Save_Click);
            toolStrip.Items.Add("Elimina", null, Delete_Click);
            toolStrip.Items.Add(new ToolStripSeparator());
            toolStrip.Items.Add(_newVariantName);
            toolStrip.Items.Add("Aggiungi", null, Add_Click);

            Controls.Add(ConfigurableCubeHost);
            Controls.Add(toolStrip);
        }

        public Due_ConfigurableCubeHost ConfigurableCubeHost { get; private set; }

        public string CurrentConfigurationVariantName
        {
            get { return _currentConfigurationVariantName; }
            set
            {
                _currentConfigurationVariantName = value;
                _loadingVariants = true;
                _variants.SelectedItem = value;
                _loadingVariants = false;
            }
        }

        public void LoadConfigurationVariantNames(string[] configurationVariantNames)
        {
            _loadingVariants = true;
            _variants.Items.Clear();
            _variants.Items.AddRange(configurationVariantNames);
            _variants.SelectedItem = _currentConfigurationVariantName;
            _loadingVariants = false;
        }

        private void Variants_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_loadingVariants || _variants.SelectedItem == null)
                return;
            _currentConfigurationVariantName = (string)_variants.SelectedItem;
            _variantHandler.SwitchToConfigurationVariant(_currentConfigurationVariantName);
        }

        private void Save_Click(object sender, EventArgs e)
        {
            _variantHandler.SaveConfigurationVariant(_currentConfigurationVariantName);
        }

        private void Delete_Click(object sender, EventArgs e)
        {
            try
            {
                if (_variantHandler.DeleteConfigurationVariant(_currentConfigurationVariantName))
                {
                    _variants.Items.Remove(_currentConfigurationVariantName);
                    CurrentConfigurationVariantName = Due_ConfigurableHostGuiRunner.DEFAULT_CONFIGURATION_NAME_HASH;
                    _variantHandler.SwitchToConfigurationVariant(_currentConfigurationVariantName);
                }
            }
            catch (ArgumentException ex)
            {
                MessageBox.Show(this, ex.Message, Text);
            }
        }

        private void Add_Click(object sender, EventArgs e)
        {
            try
            {
                string variantHash = _variantHandler.AddConfigurationVariant(_newVariantName.Text);
                if (variantHash == null)
                    return;
                if (!_variants.Items.Contains(variantHash))
                    _variants.Items.Add(variantHash);
                CurrentConfigurationVariantName = variantHash;
                _newVariantName.Text = string.Empty;
            }
            catch (ArgumentException ex)
            {
                MessageBox.Show(this, ex.Message, Text);
            }
        }
    }
}
