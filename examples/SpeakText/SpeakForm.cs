// The text-to-speech library's example: a form that hosts AxcWaveTTS. Given a text and a wave
// file's path, it prints the voices, outputs, formats, rate and volume, speaks the text into the
// file, printing each word as it begins, then speaks it aloud and exits when that is done.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxWaveTTS_ActiveX;

namespace SpeakText
{
    public class SpeakForm : Form
    {
        private readonly AxcWaveTTS tts = new AxcWaveTTS();
        private string text, file;

        public SpeakForm(string text, string file)
        {
            this.text = text;
            this.file = file;
            ((ISupportInitialize)tts).BeginInit();
            Controls.Add(tts);
            ((ISupportInitialize)tts).EndInit();
            tts.Formats += (sender, e) => Console.WriteLine("Format: " + e.sFormatName + " = " + e.sFormatValue);
            tts.Word += (sender, e) => Console.WriteLine("Word: at " + e.position + ", " + e.length + " letters");
            tts.Error += (sender, e) => Console.WriteLine("Error " + e.lErrNum + ": " + e.sErrDescription);
            Load += SpeakForm_Load;
        }

        private void SpeakForm_Load(object sender, EventArgs e)
        {
            tts.Init("");
            VBA.Collection voices = tts.GetVoices(), outputs = tts.GetOutputs();
            for (int i = 1; i <= voices.Count(); i++)
            {
                Console.WriteLine("Voice: " + voices.Item(i));
            }
            for (int i = 1; i <= outputs.Count(); i++)
            {
                Console.WriteLine("Output: " + outputs.Item(i));
            }
            tts.GetFormats();
            Console.WriteLine("Rate: " + tts.get_Voice_Rate() + ", volume: " + tts.get_Voice_Volume());
            bool doEvents = true;
            if (tts.SpeakToWaveFile(ref text, ref file, ref doEvents) != 0)
            {
                Close();
                return;
            }
            Console.WriteLine("Wrote " + file + "; speaking aloud.");
            tts.Done += (s, args) => Close();
            tts.Speak(ref text);
        }

        [STAThread]
        public static void Main(string[] args)
        {
            if (args.Length != 2)
            {
                Console.WriteLine("Usage: SpeakText.exe TEXT WAVE_FILE");
                return;
            }
            Application.Run(new SpeakForm(args[0], args[1]));
        }
    }
}
