/*
 * Supplies Outlook's ribbon. Office calls GetCustomUI to get ribbon XML stored as an embedded
 * resource in this assembly, then calls Ribbon_Load with the ribbon object, and OnAction forwards
 * button callbacks to the add-in.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Office = Microsoft.Office.Core;
using System.Reflection;
using System.IO;
using Newtonsoft.Json.Linq;
using Microsoft.Win32;
using System.Windows.Forms.VisualStyles;
using System.Drawing.Design;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// Must be COM-visible because Office calls these methods through COM.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class MiridorRuban : Office.IRibbonExtensibility
    {

        private Office.IRibbonUI ribbon;

        public MiridorRuban()
        {
        }

        public void OnAction(Office.IRibbonControl control)
        {
            // Passes the clicked control through unchanged, so the add-in decides what each
            // control does.
            Globals.ThisAddIn.OnAction(control);
        }
        #region IRibbonExtensibility Members

        public string GetCustomUI(string ribbonID)
        {
            // ribbonID is ignored, so every Outlook window that asks gets the same XML.
            return GetResourceText("Miridor.Addins.OutlookV2.MiridorRuban.xml");
        }

        #endregion

        #region Ruban XML

        public void Ribbon_Load(Office.IRibbonUI ribbonUI)
        {
            this.ribbon = ribbonUI;
        }
        /// <summary>
        /// Compares manifest resource names ignoring case and returns the full text of the first
        /// match, or null when no name matches.
        /// </summary>
        private static string GetResourceText(string resourceName)
        {
            Assembly asm = Assembly.GetExecutingAssembly();
            string[] resourceNames = asm.GetManifestResourceNames();
            for (int i = 0; i < resourceNames.Length; ++i)
            {
                if (string.Compare(resourceName, resourceNames[i], StringComparison.OrdinalIgnoreCase) == 0)
                {
                    using (StreamReader resourceReader = new StreamReader(asm.GetManifestResourceStream(resourceNames[i])))
                    {
                        if (resourceReader != null)
                        {
                            return resourceReader.ReadToEnd();
                        }
                    }
                }
            }
            return null;
        }

        #endregion

    }
}
