/*
 * Fills an EDK template's partner and user placeholders, writes the result to tmpedk.edk in the
 * settings folder, and launches it, either directly or through a chosen executable. On load the
 * form reads that folder from the parameter file, then the defaults and template list found there.
 * ListBox1 shows the template names and the hidden ListBox2 holds their paths at the same indexes.
 */
using Microsoft.VisualBasic;

using System;

namespace Plugin_EDKTester
{
    public partial class Form1 : System.Windows.Forms.Form
    {
        private void Button1_Click(object sender, EventArgs e)
        {
            OpenFileDialog1.FileName = "";
            OpenFileDialog1.Filter = "Exe-Dateien (*.exe)|*.exe|Alle Dateien (*.*)|*.*";
            OpenFileDialog1.ShowDialog();
            // A cancelled dialog leaves FileName empty, so the current path is kept.
            if (OpenFileDialog1.FileName != "")
                TextBox1.Text = OpenFileDialog1.FileName;
        }

        private void RadioButton1_CheckedChanged(object sender, EventArgs e)
        {
            // Standard mode clears and locks the executable path, so Button2_Click starts the .edk
            // file itself; test mode unlocks it.
            if (RadioButton1.Checked)
            {
                TextBox1.Text = "";
                TextBox1.Enabled = false;
                Button1.Enabled = false;
            }
            else
            {
                TextBox1.Enabled = true;
                Button1.Enabled = true;
            }
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            string templine = default;
            // The first field of Paramdatei is the settings folder. It must be read before the
            // next two files, whose paths are built from Applicationdata. File number 1 is reused,
            // so each file is closed before the next one opens.
            Microsoft.VisualBasic.FileSystem.FileOpen(1, Globals.Paramdatei, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1);
            Microsoft.VisualBasic.FileSystem.Input(1, ref Globals.Applicationdata);
            Microsoft.VisualBasic.FileSystem.FileClose(1);
            ListBox1.Items.Clear();
            ListBox2.Items.Clear();
            Microsoft.VisualBasic.FileSystem.FileOpen(1, Globals.Applicationdata + @"\Params.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1);
            while (!Microsoft.VisualBasic.FileSystem.EOF(1))
            {
                Microsoft.VisualBasic.FileSystem.Input(1, ref templine);
                // Only the first colon separates key and value, so a drive path stays whole.
                string[] splittedline = templine.Split(new char[] { ':' }, 2);
                // Keys other than the three below are ignored.
                switch (splittedline[0])
                {
                    case "EXE-Datei":
                        {
                            TextBox1.Text = splittedline[1];
                            if (TextBox1.Text != "")
                            {
                                // A non-empty executable switches to test mode, and RadioButton1's
                                // CheckedChanged handler then enables TextBox1 and Button1.
                                RadioButton2.Checked = true;
                                RadioButton1.Checked = false;
                            }

                            break;
                        }

                    case "Partnernr":
                        {
                            TextBox2.Text = splittedline[1];
                            break;
                        }

                    case "Berater":
                        {
                            TextBox3.Text = splittedline[1];
                            break;
                        }
                }
            }

            Microsoft.VisualBasic.FileSystem.FileClose(1);
            Microsoft.VisualBasic.FileSystem.FileOpen(1, Globals.Applicationdata + @"\edkdateien.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1);
            while (!Microsoft.VisualBasic.FileSystem.EOF(1))
            {
                Microsoft.VisualBasic.FileSystem.Input(1, ref templine);
                // Each line is "name;path"; a line without a semicolon is skipped, so ListBox1 and
                // ListBox2 stay index-aligned.
                string[] strsplitted = templine.Split(';');
                if (strsplitted.Length < 2)
                    continue;
                ListBox1.Items.Add(strsplitted[0]);
                ListBox2.Items.Add(strsplitted[1]);
            }

            Microsoft.VisualBasic.FileSystem.FileClose(1);
        }

        private void ListBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Keeps the hidden path list on the same entry, which Replace_Text reads when no EDK
            // file is typed in.
            ListBox2.SelectedIndex = ListBox1.SelectedIndex;
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            try
            {
                // Runs first so that tmpedk.edk holds the current template before either start
                // path opens it.
                Replace_Text();
                var p = new System.Diagnostics.Process();
                if (RadioButton1.Checked)
                {
                    p.StartInfo.FileName = Globals.Applicationdata + @"\tmpedk.edk";
                }
                else
                {
                    p.StartInfo.FileName = TextBox1.Text;
                    // In test mode the executable receives the temporary file's path as its only
                    // argument.
                    p.StartInfo.Arguments = Globals.Applicationdata + @"\tmpedk.edk";
                }

                p.Start();
            }
            catch (Exception ex)
            {
                // No template chosen and no EDK file typed, an unreadable file, or no program to
                // start it with; nothing is started then.
                Interaction.MsgBox(ex.Message);
            }
        }

        private void ListBox1_DoubleClick(object sender, EventArgs e)
        {
            // Synchronizes the lists here too, then behaves exactly like a click on Start.
            ListBox2.SelectedIndex = ListBox1.SelectedIndex;
            Button2_Click(sender, e);
        }

        public void Replace_Text()
        {
            System.IO.StreamReader sr;
            string fileContent;
            // A typed EDK file path takes precedence over the list selection; whitespace alone
            // counts as empty.
            if (Strings.Trim(txtedkdatei.Text) != "")
            {
                sr = System.IO.File.OpenText(txtedkdatei.Text);
            }
            else
            {
                sr = System.IO.File.OpenText((string)ListBox2.SelectedItem);
            }

            System.IO.StreamWriter sw;
            fileContent = sr.ReadToEnd();
            sr.Close();
            // The test uses the untrimmed text, so a box holding only spaces still replaces the
            // placeholder, giving <PartnerNr></PartnerNr>, while " 1234 " gives
            // <PartnerNr>1234</PartnerNr>. Only the exact form with eight question marks matches.
            if (TextBox2.Text != "")
            {
                fileContent = fileContent.Replace("<PartnerNr>????????</PartnerNr>", "<PartnerNr>" + Strings.Trim(TextBox2.Text) + "</PartnerNr>");
            }

            if (TextBox3.Text != "")
            {
                // The same rule applies to the user, whose placeholder has six question marks.
                fileContent = fileContent.Replace("<creatorTg>??????</creatorTg>", "<creatorTg>" + Strings.Trim(TextBox3.Text) + "</creatorTg>");
            }

            // Overwrites any earlier tmpedk.edk; WriteLine adds a line break after the content.
            sw = System.IO.File.CreateText(Globals.Applicationdata + @"\tmpedk.edk");
            sw.WriteLine(fileContent);
            sw.Close();
        }

        private void Button3_Click(object sender, EventArgs e)
        {
            OpenFileDialog1.FileName = "";
            OpenFileDialog1.Filter = "EDK-Dateien|*.edk|Alle Dateien (*.*)|*.*";
            // Preselects the .edk filter; a cancelled dialog leaves the field unchanged.
            OpenFileDialog1.FilterIndex = 1;
            OpenFileDialog1.ShowDialog();
            if (OpenFileDialog1.FileName != "")
                txtedkdatei.Text = OpenFileDialog1.FileName;
        }
    }
}
