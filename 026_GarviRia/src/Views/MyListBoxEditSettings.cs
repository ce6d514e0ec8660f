/*
 * Extends the DevExpress list-box editor settings so that each editor it creates, once the base
 * class has built it with the given options, has its border hidden.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Helpers;
using DevExpress.Xpf.Editors.Settings;

namespace GarviRia.Views
{
    public class MyListBoxEditSettings : ListBoxEditSettings
    {
        public override IBaseEdit CreateEditor(bool assignEditorSettings, IDefaultEditorViewInfo defaultViewInfo, EditorOptimizationMode optimizationMode)
        {
            IBaseEdit editor = base.CreateEditor(assignEditorSettings, defaultViewInfo, optimizationMode);
            ((BaseEdit)editor).ShowBorder = false;

            return editor;
        }
    }
}
