/*
 * Prepares KPAOfflineIni.xml in the application folder from a command line that carries a database
 * path and a language code separated by "@". If no settings file exists, the shipped
 * KPAOfflineIni_New.xml is renamed to become it. Otherwise the existing values are copied into
 * matching keys of the new file, the old file is kept as KPAOfflineIni_old.xml, and the new file
 * takes its place. Any error is shown in a message box and then rethrown.
 */
using System;
using System.IO;
using System.Xml;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using XMLInIReader;

namespace SetupFensavoIni
{
    static class MainModule
    {
        [STAThread]
        public static void Main()
        {
            try
            {
                string[] args;
                // The whole command line is split, including the executable path, so the last "@"
                // piece is the language code and the piece before it is the database path. Without
                // any "@" there is only one piece, and reading index Length - 2 throws.
                args =Strings.Split(Environment.CommandLine, "@", -1, CompareMethod.Binary);
                var Angekommeneparameter = args[args.Length-1];
                var AccessDBPfad = args[args.Length - 2];

                string AblageOrdner = null, NeueIni = null;
                XMLIniReader ziel;
                XMLIniReader quelle;
                XmlNodeList SectionsQuelle, Einstellungnodes;
                string Section, name, value;
                bool NeuInstall;
                AblageOrdner = System.AppDomain.CurrentDomain.BaseDirectory;
                NeueIni = AblageOrdner + "KPAOfflineIni.xml";

                string NeueIniKopie = AblageOrdner + "KPAOfflineIni_New.xml";

                // When no settings file exists, NeuInstall is false and the new file is renamed
                // into place, so ziel edits it directly. The merge branch below runs only when a
                // file was already there.
                if(! File.Exists(NeueIni))
                {
                    NeuInstall = false;
                    File.Move(NeueIniKopie, NeueIni);
                }
                else
                {
                    NeuInstall = true;
                }
                string sprach;
                ziel=new XMLIniReader(NeueIni);
                // 1036 maps to fr and 1031 maps to de. Any other value leaves the stored language
                // as it is.
                if(Angekommeneparameter == "1036"){sprach = "fr";}
                                else if(Angekommeneparameter == "1031"){sprach = "de";}
                else {sprach = String.Empty;}

                if (!(sprach == String.Empty))
                {
                    ziel.SetCustomIniAttribute("Sprache", "Sprache", "value", sprach);
                }

                // The path is written only when no settings file existed before, and only when it
                // differs from fensavo.mdb in the application folder.
                if ((!NeuInstall) && !((AblageOrdner + "fensavo.mdb") == AccessDBPfad))
                {
                    ziel.SetCustomIniAttribute("DBVerbindung", "AccessDBPfad", "value", AccessDBPfad);
                }
                ziel.Save();
                if (NeuInstall == true)
                {


                    quelle=new XMLIniReader(NeueIniKopie);
                    // Sections come from the existing file, but keys are walked in the new file.
                    // Only keys present in both receive the old value, and keys found only in the
                    // new file keep their shipped values.
                    SectionsQuelle = ziel.XMLDocument.DocumentElement.SelectNodes("/sections/section");
                    foreach(XmlNode Section1 in SectionsQuelle)
                    {
                        Section = Section1.Attributes["name"].Value;
                        if(quelle.GetSection(Section) != null)
                        {
                            Einstellungnodes=quelle.GetSection(Section).ChildNodes;
                            foreach(XmlNode Einstellung in Einstellungnodes)
                            {
                                name = Einstellung.Attributes["key"].Value;
                                if(quelle.GetItem(Section, name) != null && ziel.GetItem(Section, name)!= null)
                                {
                                    value=ziel.GetInIValue(Section, name);
                                    quelle.SetCustomIniAttribute(Section, name, "value", value);
                                }
                            }
                        }
                    }
                    // Both files are saved before the renames, so the merged content is on disk
                    // when the new file takes the KPAOfflineIni.xml name.
                    ziel.Save();
                    quelle.Save();
                    // File.Move throws when its target already exists, so an earlier backup must
                    // be deleted before the current file is moved to _old.
                    if(File.Exists(AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni_old.xml"))
                    {
                        File.Delete(AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni_old.xml");
                    }
                    File.Move(AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni.xml", AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni_old.xml");
                    File.Move(AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni_New.xml", AppDomain.CurrentDomain.BaseDirectory + "KPAOfflineIni.xml");
                }
            }
            catch(Exception ex)
            {

                
                // The exception is rethrown after the dialog, so the process still ends with it
                // unhandled.
                MessageBox.Show("Fehler in 'SetupFensavoIni.MainModule.Main'" + "\r\n" + ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error);
                throw;
            }
        }
    }
}
