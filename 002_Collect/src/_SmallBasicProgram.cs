/*
 * Shows a fading credit line, then builds a fixed window of nine text boxes and two buttons, and
 * refills every box with fresh random values in an endless loop. _Main drives everything: the fade
 * loop runs first, the labels and controls are created once, and the generation loop then draws
 * numbers from GetSecureRandomNumber, folds them into allowed character codes, turns the codes
 * into characters and writes them to the boxes. The only state shared with the button callback is
 * click, which clicked sets and the loop reads at the end of each pass to pause and resume. All
 * values live in static Primitive fields, so each pass overwrites the previous one.
 */
using System;
using Microsoft.SmallBasic.Library;

internal sealed class _SmallBasicProgram
{
    /// <summary>
    /// Fade level for the credit text, raised by 5 per frame from 0. The fade loop ends once it
    /// passes 100, which leaves it at 105, and nothing reads it after that.
    /// </summary>
    private static Primitive opacity;

    /// <summary>
    /// Handle of the credit text shape. A new shape is made on every frame because that frame's
    /// Clear removes the previous one, so only the last handle is kept.
    /// </summary>
    private static Primitive title;

    /// <summary>
    /// Handle of the top text box, which shows the four-digit number held in n4.
    /// </summary>
    private static Primitive box4n;

    /// <summary>
    /// box4a, box6a, box8a and box10a show 4, 6, 8 and 10 letters. All four are built from aa1
    /// onward, so each longer box starts with the shorter box's letters.
    /// </summary>
    private static Primitive box4a;

    private static Primitive box6a;

    private static Primitive box8a;

    private static Primitive box10a;

    /// <summary>
    /// box4na to box10na do the same for mixed digits and letters, built from nana1 onward. Like
    /// the letter boxes they sit 50 pixels apart, here from y 275 to 425.
    /// </summary>
    private static Primitive box4na;

    private static Primitive box6na;

    private static Primitive box8na;

    private static Primitive box10na;

    /// <summary>
    /// resumeButton and pauseButton hold the Resume and Pause button handles. The loop compares
    /// them with click to detect a pause.
    /// </summary>
    private static Primitive resumeButton;

    private static Primitive pauseButton;

    /// <summary>
    /// Number shown in box4n, always from 1000 to 9999 once the generation loop has lifted small
    /// draws.
    /// </summary>
    private static Primitive n4;

    /// <summary>
    /// a1 to a10 hold letter codes. After drawing and folding, each lies in 65–90 or 97–122, the
    /// codes for upper- and lower-case letters.
    /// </summary>
    private static Primitive a1;

    private static Primitive a2;

    private static Primitive a3;

    private static Primitive a4;

    private static Primitive a5;

    private static Primitive a6;

    private static Primitive a7;

    private static Primitive a8;

    private static Primitive a9;

    private static Primitive a10;

    /// <summary>
    /// na1 to na10 hold codes for the mixed boxes. After folding, each lies in 48–56, 65–90 or
    /// 97–122.
    /// </summary>
    private static Primitive na1;

    private static Primitive na2;

    private static Primitive na3;

    private static Primitive na4;

    private static Primitive na5;

    private static Primitive na6;

    private static Primitive na7;

    private static Primitive na8;

    private static Primitive na9;

    private static Primitive na10;

    /// <summary>
    /// aa1 to aa10 are the one-character strings that Text.GetCharacter makes from a1 to a10.
    /// </summary>
    private static Primitive aa1;

    private static Primitive aa2;

    private static Primitive aa3;

    private static Primitive aa4;

    private static Primitive aa5;

    private static Primitive aa6;

    private static Primitive aa7;

    private static Primitive aa8;

    private static Primitive aa9;

    private static Primitive aa10;

    /// <summary>
    /// nana1 to nana10 are the characters made from na1 to na10. Some are digit characters, which
    /// is why the mixed boxes join them with string.Concat instead of +.
    /// </summary>
    private static Primitive nana1;

    private static Primitive nana2;

    private static Primitive nana3;

    private static Primitive nana4;

    private static Primitive nana5;

    private static Primitive nana6;

    private static Primitive nana7;

    private static Primitive nana8;

    private static Primitive nana9;

    private static Primitive nana10;

    /// <summary>
    /// Handle of the most recently clicked button. Only the callback writes it and nothing clears
    /// it, so after Resume it stays equal to resumeButton until Pause is clicked again.
    /// </summary>
    private static Primitive click;

    /// <summary>
    /// Single random source reused by every call to GetSecureRandomNumber. It is created once when
    /// the class is initialized. Each pass of the generation loop draws at least 21 values from it:
    /// one for n4, ten letters and ten mixed codes, plus one more each time a draw is redone.
    /// </summary>
    private static readonly System.Security.Cryptography.RandomNumberGenerator randomSource = System.Security.Cryptography.RandomNumberGenerator.Create();

    /// <summary>
    /// Runs the whole program on one path: the fade, the one-time layout, then the generation loop,
    /// which never returns. The callback is registered only after the buttons exist. The pause
    /// check comes after all boxes are filled, so a paused screen shows one complete set.
    /// </summary>
    internal static void _Main()
    {
        Microsoft.SmallBasic.Library.Internal.SmallBasicApplication.BeginProgram();
        opacity = 0;
        // The layout below uses fixed pixel positions sized for a 500 by 525 window. Resizing is
        // turned off so those positions stay valid.
        Microsoft.SmallBasic.Library.GraphicsWindow.CanResize = 0;
        // Fade-in loop. Each pass waits, clears the window, redraws the credit text at the current
        // opacity and steps the opacity by 5. Opacities 0, 5, … 100 give 21 frames, so with 150 ms
        // per frame the fade takes about 3.15 seconds.
        while (true)
        {
            // This delay sets the pace of the fade: one 5-point opacity step every 150 ms. It runs
            // before drawing, so the first frame appears after 150 ms.
            Microsoft.SmallBasic.Library.Program.Delay(150);
            // Title and size are set again on every frame, always to the same values.
            Microsoft.SmallBasic.Library.GraphicsWindow.Title = "ST Password Generator 1.0";
            Microsoft.SmallBasic.Library.GraphicsWindow.Width = 500;
            Microsoft.SmallBasic.Library.GraphicsWindow.Height = 525;
            Microsoft.SmallBasic.Library.GraphicsWindow.BrushColor = "DarkTurquoise";
            // Clear removes the previous frame's text shape, so only one copy of the credit text
            // is on screen. The new text takes the turquoise brush colour set just above.
            Microsoft.SmallBasic.Library.GraphicsWindow.Clear();
            title = Microsoft.SmallBasic.Library.Shapes.AddText("Created by Jane Doe...");
            Microsoft.SmallBasic.Library.Shapes.Move(title, 170, 239);
            Microsoft.SmallBasic.Library.Shapes.Zoom(title, 2, 2);
            // The opacity value grows from 0, where the text is invisible, towards 100, where it
            // is fully opaque, so the text appears gradually.
            Microsoft.SmallBasic.Library.Shapes.SetOpacity(title, opacity);
            opacity += 5;
            // The check comes after the increment, so the frame at 100 is drawn before the loop
            // ends with opacity at 105.
            if (Primitive.ConvertToBoolean(opacity > 100))
            {
                // This last Clear removes the credit text before the version line, boxes, buttons
                // and labels are drawn.
                Microsoft.SmallBasic.Library.GraphicsWindow.Clear();
                break;
            }
        }
        // This line is drawn while the brush is still the turquoise from the fade loop and before
        // FontSize changes. It therefore keeps that colour and the default size, and moving it
        // below the next two statements would change both.
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(3, 511, "CURRENT VERSION 1.0");
        Microsoft.SmallBasic.Library.GraphicsWindow.BrushColor = "black";
        // Text boxes are 200 by 25 at x 290, stacked from y 25 in 50-pixel steps: box4n at 25, the
        // letter boxes at 75 to 225 and the mixed boxes at 275 to 425.
        box4n = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 25);
        Microsoft.SmallBasic.Library.Controls.SetSize(box4n, 200, 25);
        box4a = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 75);
        Microsoft.SmallBasic.Library.Controls.SetSize(box4a, 200, 25);
        box6a = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 125);
        Microsoft.SmallBasic.Library.Controls.SetSize(box6a, 200, 25);
        box8a = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 175);
        Microsoft.SmallBasic.Library.Controls.SetSize(box8a, 200, 25);
        box10a = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 225);
        Microsoft.SmallBasic.Library.Controls.SetSize(box10a, 200, 25);
        box4na = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 275);
        Microsoft.SmallBasic.Library.Controls.SetSize(box4na, 200, 25);
        box6na = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 325);
        Microsoft.SmallBasic.Library.Controls.SetSize(box6na, 200, 25);
        box8na = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 375);
        Microsoft.SmallBasic.Library.Controls.SetSize(box8na, 200, 25);
        box10na = Microsoft.SmallBasic.Library.Controls.AddTextBox(290, 425);
        Microsoft.SmallBasic.Library.Controls.SetSize(box10na, 200, 25);
        // Both buttons share the row at y 475, below the last box. Pause spans x 300 to 383 and
        // Resume starts at x 390.
        resumeButton = Microsoft.SmallBasic.Library.Controls.AddButton("Resume", 390, 475);
        Microsoft.SmallBasic.Library.Controls.SetSize(resumeButton, 80, 25);
        pauseButton = Microsoft.SmallBasic.Library.Controls.AddButton("Pause", 300, 475);
        Microsoft.SmallBasic.Library.Controls.SetSize(pauseButton, 83, 25);
        // The font size is set after the version line, so only the nine labels below use size 13.
        Microsoft.SmallBasic.Library.GraphicsWindow.FontSize = 13;
        // Each label sits 3 pixels below the top of its box. Its x moves left as the label gets
        // longer, from 140 for the shortest to 42 for the longest.
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(140, 28, "4 character numerical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(125, 78, "4 character alphabetical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(125, 128, "6 character alphabetical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(125, 178, "8 character alphabetical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(116, 228, "10 character alphabetical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(51, 278, "4 character alphabetical/numerical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(51, 328, "6 character alphabetical/numerical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(51, 378, "8 character alphabetical/numerical:");
        Microsoft.SmallBasic.Library.GraphicsWindow.DrawText(42, 428, "10 character alphabetical/numerical:");
        // The handler only records which button was clicked. A click therefore changes nothing
        // until the generation loop reaches its pause check.
        Microsoft.SmallBasic.Library.Controls.ButtonClicked += new Microsoft.SmallBasic.Library.SmallBasicCallback(clicked);
        // Each pass fills all nine boxes in a fixed order: the number first, then all letter
        // codes, then all mixed codes, then the text. There is no delay between passes, and the
        // loop has no exit.
        while (true)
        {
            // GetSecureRandomNumber(9999) returns a value from 1 to 9999.
            n4 = GetSecureRandomNumber(9999);
            // Values below 1000 are lifted by 999, which gives 1000 to 1998, so the box always
            // shows four digits. For example, a draw of 5 becomes 1004 and 999 becomes 1998, while
            // draws of 1000 and above are kept.
            if (Primitive.ConvertToBoolean(n4 < 1000))
            {
                n4 += 999;
            }
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box4n, n4);
            // Draws from 1 to 122 and draws again while the value is below 65. a1 therefore leaves
            // the loop as a code from 65 to 122, each value equally likely.
            while (true)
            {
                a1 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a1 < 65))
                {
                    break;
                }
                a1 += 10;
            }
            // Codes 91 to 96 lie between 'Z' (90) and 'a' (97) and aren't letters. For a1, 91 to
            // 93 fold down to 90 and 94 to 96 fold up to 97, so a1 ends in 65–90 or 97–122. For
            // example, a draw of 95 becomes 97, which is 'a'.
            if (Primitive.ConvertToBoolean(a1 == 91))
            {
                a1 = 90;
            }
            if (Primitive.ConvertToBoolean(a1 == 92))
            {
                a1 = 90;
            }
            if (Primitive.ConvertToBoolean(a1 == 93))
            {
                a1 = 90;
            }
            if (Primitive.ConvertToBoolean(a1 == 94))
            {
                a1 = 97;
            }
            if (Primitive.ConvertToBoolean(a1 == 95))
            {
                a1 = 97;
            }
            if (Primitive.ConvertToBoolean(a1 == 96))
            {
                a1 = 97;
            }
            // a2 is drawn the same way as a1 and likewise leaves the loop at 65 or more.
            while (true)
            {
                a2 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a2 < 65))
                {
                    break;
                }
                a2 += 10;
            }
            // For a2 through a10, 91 to 94 fold to 90 and only 95 and 96 fold to 97. For example,
            // 94 becomes 90, which is 'Z'. The checks never chain, since neither 90 nor 97 matches
            // a later test.
            if (Primitive.ConvertToBoolean(a2 == 91))
            {
                a2 = 90;
            }
            if (Primitive.ConvertToBoolean(a2 == 92))
            {
                a2 = 90;
            }
            if (Primitive.ConvertToBoolean(a2 == 93))
            {
                a2 = 90;
            }
            if (Primitive.ConvertToBoolean(a2 == 94))
            {
                a2 = 90;
            }
            if (Primitive.ConvertToBoolean(a2 == 95))
            {
                a2 = 97;
            }
            if (Primitive.ConvertToBoolean(a2 == 96))
            {
                a2 = 97;
            }
            // a3 to a10 repeat the a2 draw and folding unchanged. a1 to a4 reach every letter box.
            // a5 and a6 appear from box6a on, a7 and a8 from box8a on, and a9 and a10 only in
            // box10a.
            while (true)
            {
                a3 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a3 < 65))
                {
                    break;
                }
                a3 += 10;
            }
            if (Primitive.ConvertToBoolean(a3 == 91))
            {
                a3 = 90;
            }
            if (Primitive.ConvertToBoolean(a3 == 92))
            {
                a3 = 90;
            }
            if (Primitive.ConvertToBoolean(a3 == 93))
            {
                a3 = 90;
            }
            if (Primitive.ConvertToBoolean(a3 == 94))
            {
                a3 = 90;
            }
            if (Primitive.ConvertToBoolean(a3 == 95))
            {
                a3 = 97;
            }
            if (Primitive.ConvertToBoolean(a3 == 96))
            {
                a3 = 97;
            }
            while (true)
            {
                a4 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a4 < 65))
                {
                    break;
                }
                a4 += 10;
            }
            if (Primitive.ConvertToBoolean(a4 == 91))
            {
                a4 = 90;
            }
            if (Primitive.ConvertToBoolean(a4 == 92))
            {
                a4 = 90;
            }
            if (Primitive.ConvertToBoolean(a4 == 93))
            {
                a4 = 90;
            }
            if (Primitive.ConvertToBoolean(a4 == 94))
            {
                a4 = 90;
            }
            if (Primitive.ConvertToBoolean(a4 == 95))
            {
                a4 = 97;
            }
            if (Primitive.ConvertToBoolean(a4 == 96))
            {
                a4 = 97;
            }
            while (true)
            {
                a5 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a5 < 65))
                {
                    break;
                }
                a5 += 10;
            }
            if (Primitive.ConvertToBoolean(a5 == 91))
            {
                a5 = 90;
            }
            if (Primitive.ConvertToBoolean(a5 == 92))
            {
                a5 = 90;
            }
            if (Primitive.ConvertToBoolean(a5 == 93))
            {
                a5 = 90;
            }
            if (Primitive.ConvertToBoolean(a5 == 94))
            {
                a5 = 90;
            }
            if (Primitive.ConvertToBoolean(a5 == 95))
            {
                a5 = 97;
            }
            if (Primitive.ConvertToBoolean(a5 == 96))
            {
                a5 = 97;
            }
            while (true)
            {
                a6 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a6 < 65))
                {
                    break;
                }
                a6 += 10;
            }
            if (Primitive.ConvertToBoolean(a6 == 91))
            {
                a6 = 90;
            }
            if (Primitive.ConvertToBoolean(a6 == 92))
            {
                a6 = 90;
            }
            if (Primitive.ConvertToBoolean(a6 == 93))
            {
                a6 = 90;
            }
            if (Primitive.ConvertToBoolean(a6 == 94))
            {
                a6 = 90;
            }
            if (Primitive.ConvertToBoolean(a6 == 95))
            {
                a6 = 97;
            }
            if (Primitive.ConvertToBoolean(a6 == 96))
            {
                a6 = 97;
            }
            while (true)
            {
                a7 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a7 < 65))
                {
                    break;
                }
                a7 += 10;
            }
            if (Primitive.ConvertToBoolean(a7 == 91))
            {
                a7 = 90;
            }
            if (Primitive.ConvertToBoolean(a7 == 92))
            {
                a7 = 90;
            }
            if (Primitive.ConvertToBoolean(a7 == 93))
            {
                a7 = 90;
            }
            if (Primitive.ConvertToBoolean(a7 == 94))
            {
                a7 = 90;
            }
            if (Primitive.ConvertToBoolean(a7 == 95))
            {
                a7 = 97;
            }
            if (Primitive.ConvertToBoolean(a7 == 96))
            {
                a7 = 97;
            }
            while (true)
            {
                a8 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a8 < 65))
                {
                    break;
                }
                a8 += 10;
            }
            if (Primitive.ConvertToBoolean(a8 == 91))
            {
                a8 = 90;
            }
            if (Primitive.ConvertToBoolean(a8 == 92))
            {
                a8 = 90;
            }
            if (Primitive.ConvertToBoolean(a8 == 93))
            {
                a8 = 90;
            }
            if (Primitive.ConvertToBoolean(a8 == 94))
            {
                a8 = 90;
            }
            if (Primitive.ConvertToBoolean(a8 == 95))
            {
                a8 = 97;
            }
            if (Primitive.ConvertToBoolean(a8 == 96))
            {
                a8 = 97;
            }
            while (true)
            {
                a9 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a9 < 65))
                {
                    break;
                }
                a9 += 10;
            }
            if (Primitive.ConvertToBoolean(a9 == 91))
            {
                a9 = 90;
            }
            if (Primitive.ConvertToBoolean(a9 == 92))
            {
                a9 = 90;
            }
            if (Primitive.ConvertToBoolean(a9 == 93))
            {
                a9 = 90;
            }
            if (Primitive.ConvertToBoolean(a9 == 94))
            {
                a9 = 90;
            }
            if (Primitive.ConvertToBoolean(a9 == 95))
            {
                a9 = 97;
            }
            if (Primitive.ConvertToBoolean(a9 == 96))
            {
                a9 = 97;
            }
            while (true)
            {
                a10 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(a10 < 65))
                {
                    break;
                }
                a10 += 10;
            }
            if (Primitive.ConvertToBoolean(a10 == 91))
            {
                a10 = 90;
            }
            if (Primitive.ConvertToBoolean(a10 == 92))
            {
                a10 = 90;
            }
            if (Primitive.ConvertToBoolean(a10 == 93))
            {
                a10 = 90;
            }
            if (Primitive.ConvertToBoolean(a10 == 94))
            {
                a10 = 90;
            }
            if (Primitive.ConvertToBoolean(a10 == 95))
            {
                a10 = 97;
            }
            if (Primitive.ConvertToBoolean(a10 == 96))
            {
                a10 = 97;
            }
            // Mixed draws use the same redraw loop but accept anything from 48, the code for '0',
            // up to 122. na1 therefore leaves the loop in 48–122.
            while (true)
            {
                na1 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na1 < 48))
                {
                    break;
                }
                na1 += 10;
            }
            // The first six checks fold 91 to 96 exactly as for a2: 91–94 become 90 and 95–96
            // become 97.
            if (Primitive.ConvertToBoolean(na1 == 91))
            {
                na1 = 90;
            }
            if (Primitive.ConvertToBoolean(na1 == 92))
            {
                na1 = 90;
            }
            if (Primitive.ConvertToBoolean(na1 == 93))
            {
                na1 = 90;
            }
            if (Primitive.ConvertToBoolean(na1 == 94))
            {
                na1 = 90;
            }
            if (Primitive.ConvertToBoolean(na1 == 95))
            {
                na1 = 97;
            }
            if (Primitive.ConvertToBoolean(na1 == 96))
            {
                na1 = 97;
            }
            // The next eight checks fold the gap between the digits and the capitals: 57 to 59
            // become 56 ('8') and 60 to 64 become 65 ('A'). The two groups touch disjoint values,
            // and their results (56, 65, 90, 97) match no test, so their order doesn't matter. The
            // result lies in 48–56, 65–90 or 97–122. For example, 62 becomes 65, which is 'A'.
            if (Primitive.ConvertToBoolean(na1 == 57))
            {
                na1 = 56;
            }
            if (Primitive.ConvertToBoolean(na1 == 58))
            {
                na1 = 56;
            }
            if (Primitive.ConvertToBoolean(na1 == 59))
            {
                na1 = 56;
            }
            if (Primitive.ConvertToBoolean(na1 == 60))
            {
                na1 = 65;
            }
            if (Primitive.ConvertToBoolean(na1 == 61))
            {
                na1 = 65;
            }
            if (Primitive.ConvertToBoolean(na1 == 62))
            {
                na1 = 65;
            }
            if (Primitive.ConvertToBoolean(na1 == 63))
            {
                na1 = 65;
            }
            if (Primitive.ConvertToBoolean(na1 == 64))
            {
                na1 = 65;
            }
            // na2 to na10 repeat na1's draw and both folding groups unchanged.
            while (true)
            {
                na2 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na2 < 48))
                {
                    break;
                }
                na2 += 10;
            }
            if (Primitive.ConvertToBoolean(na2 == 91))
            {
                na2 = 90;
            }
            if (Primitive.ConvertToBoolean(na2 == 92))
            {
                na2 = 90;
            }
            if (Primitive.ConvertToBoolean(na2 == 93))
            {
                na2 = 90;
            }
            if (Primitive.ConvertToBoolean(na2 == 94))
            {
                na2 = 90;
            }
            if (Primitive.ConvertToBoolean(na2 == 95))
            {
                na2 = 97;
            }
            if (Primitive.ConvertToBoolean(na2 == 96))
            {
                na2 = 97;
            }
            if (Primitive.ConvertToBoolean(na2 == 57))
            {
                na2 = 56;
            }
            if (Primitive.ConvertToBoolean(na2 == 58))
            {
                na2 = 56;
            }
            if (Primitive.ConvertToBoolean(na2 == 59))
            {
                na2 = 56;
            }
            if (Primitive.ConvertToBoolean(na2 == 60))
            {
                na2 = 65;
            }
            if (Primitive.ConvertToBoolean(na2 == 61))
            {
                na2 = 65;
            }
            if (Primitive.ConvertToBoolean(na2 == 62))
            {
                na2 = 65;
            }
            if (Primitive.ConvertToBoolean(na2 == 63))
            {
                na2 = 65;
            }
            if (Primitive.ConvertToBoolean(na2 == 64))
            {
                na2 = 65;
            }
            while (true)
            {
                na3 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na3 < 48))
                {
                    break;
                }
                na3 += 10;
            }
            if (Primitive.ConvertToBoolean(na3 == 91))
            {
                na3 = 90;
            }
            if (Primitive.ConvertToBoolean(na3 == 92))
            {
                na3 = 90;
            }
            if (Primitive.ConvertToBoolean(na3 == 93))
            {
                na3 = 90;
            }
            if (Primitive.ConvertToBoolean(na3 == 94))
            {
                na3 = 90;
            }
            if (Primitive.ConvertToBoolean(na3 == 95))
            {
                na3 = 97;
            }
            if (Primitive.ConvertToBoolean(na3 == 96))
            {
                na3 = 97;
            }
            if (Primitive.ConvertToBoolean(na3 == 57))
            {
                na3 = 56;
            }
            if (Primitive.ConvertToBoolean(na3 == 58))
            {
                na3 = 56;
            }
            if (Primitive.ConvertToBoolean(na3 == 59))
            {
                na3 = 56;
            }
            if (Primitive.ConvertToBoolean(na3 == 60))
            {
                na3 = 65;
            }
            if (Primitive.ConvertToBoolean(na3 == 61))
            {
                na3 = 65;
            }
            if (Primitive.ConvertToBoolean(na3 == 62))
            {
                na3 = 65;
            }
            if (Primitive.ConvertToBoolean(na3 == 63))
            {
                na3 = 65;
            }
            if (Primitive.ConvertToBoolean(na3 == 64))
            {
                na3 = 65;
            }
            while (true)
            {
                na4 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na4 < 48))
                {
                    break;
                }
                na4 += 10;
            }
            if (Primitive.ConvertToBoolean(na4 == 91))
            {
                na4 = 90;
            }
            if (Primitive.ConvertToBoolean(na4 == 92))
            {
                na4 = 90;
            }
            if (Primitive.ConvertToBoolean(na4 == 93))
            {
                na4 = 90;
            }
            if (Primitive.ConvertToBoolean(na4 == 94))
            {
                na4 = 90;
            }
            if (Primitive.ConvertToBoolean(na4 == 95))
            {
                na4 = 97;
            }
            if (Primitive.ConvertToBoolean(na4 == 96))
            {
                na4 = 97;
            }
            if (Primitive.ConvertToBoolean(na4 == 57))
            {
                na4 = 56;
            }
            if (Primitive.ConvertToBoolean(na4 == 58))
            {
                na4 = 56;
            }
            if (Primitive.ConvertToBoolean(na4 == 59))
            {
                na4 = 56;
            }
            if (Primitive.ConvertToBoolean(na4 == 60))
            {
                na4 = 65;
            }
            if (Primitive.ConvertToBoolean(na4 == 61))
            {
                na4 = 65;
            }
            if (Primitive.ConvertToBoolean(na4 == 62))
            {
                na4 = 65;
            }
            if (Primitive.ConvertToBoolean(na4 == 63))
            {
                na4 = 65;
            }
            if (Primitive.ConvertToBoolean(na4 == 64))
            {
                na4 = 65;
            }
            while (true)
            {
                na5 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na5 < 48))
                {
                    break;
                }
                na5 += 10;
            }
            if (Primitive.ConvertToBoolean(na5 == 91))
            {
                na5 = 90;
            }
            if (Primitive.ConvertToBoolean(na5 == 92))
            {
                na5 = 90;
            }
            if (Primitive.ConvertToBoolean(na5 == 93))
            {
                na5 = 90;
            }
            if (Primitive.ConvertToBoolean(na5 == 94))
            {
                na5 = 90;
            }
            if (Primitive.ConvertToBoolean(na5 == 95))
            {
                na5 = 97;
            }
            if (Primitive.ConvertToBoolean(na5 == 96))
            {
                na5 = 97;
            }
            if (Primitive.ConvertToBoolean(na5 == 57))
            {
                na5 = 56;
            }
            if (Primitive.ConvertToBoolean(na5 == 58))
            {
                na5 = 56;
            }
            if (Primitive.ConvertToBoolean(na5 == 59))
            {
                na5 = 56;
            }
            if (Primitive.ConvertToBoolean(na5 == 60))
            {
                na5 = 65;
            }
            if (Primitive.ConvertToBoolean(na5 == 61))
            {
                na5 = 65;
            }
            if (Primitive.ConvertToBoolean(na5 == 62))
            {
                na5 = 65;
            }
            if (Primitive.ConvertToBoolean(na5 == 63))
            {
                na5 = 65;
            }
            if (Primitive.ConvertToBoolean(na5 == 64))
            {
                na5 = 65;
            }
            while (true)
            {
                na6 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na6 < 48))
                {
                    break;
                }
                na6 += 10;
            }
            if (Primitive.ConvertToBoolean(na6 == 91))
            {
                na6 = 90;
            }
            if (Primitive.ConvertToBoolean(na6 == 92))
            {
                na6 = 90;
            }
            if (Primitive.ConvertToBoolean(na6 == 93))
            {
                na6 = 90;
            }
            if (Primitive.ConvertToBoolean(na6 == 94))
            {
                na6 = 90;
            }
            if (Primitive.ConvertToBoolean(na6 == 95))
            {
                na6 = 97;
            }
            if (Primitive.ConvertToBoolean(na6 == 96))
            {
                na6 = 97;
            }
            if (Primitive.ConvertToBoolean(na6 == 57))
            {
                na6 = 56;
            }
            if (Primitive.ConvertToBoolean(na6 == 58))
            {
                na6 = 56;
            }
            if (Primitive.ConvertToBoolean(na6 == 59))
            {
                na6 = 56;
            }
            if (Primitive.ConvertToBoolean(na6 == 60))
            {
                na6 = 65;
            }
            if (Primitive.ConvertToBoolean(na6 == 61))
            {
                na6 = 65;
            }
            if (Primitive.ConvertToBoolean(na6 == 62))
            {
                na6 = 65;
            }
            if (Primitive.ConvertToBoolean(na6 == 63))
            {
                na6 = 65;
            }
            if (Primitive.ConvertToBoolean(na6 == 64))
            {
                na6 = 65;
            }
            while (true)
            {
                na7 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na7 < 48))
                {
                    break;
                }
                na7 += 10;
            }
            if (Primitive.ConvertToBoolean(na7 == 91))
            {
                na7 = 90;
            }
            if (Primitive.ConvertToBoolean(na7 == 92))
            {
                na7 = 90;
            }
            if (Primitive.ConvertToBoolean(na7 == 93))
            {
                na7 = 90;
            }
            if (Primitive.ConvertToBoolean(na7 == 94))
            {
                na7 = 90;
            }
            if (Primitive.ConvertToBoolean(na7 == 95))
            {
                na7 = 97;
            }
            if (Primitive.ConvertToBoolean(na7 == 96))
            {
                na7 = 97;
            }
            if (Primitive.ConvertToBoolean(na7 == 57))
            {
                na7 = 56;
            }
            if (Primitive.ConvertToBoolean(na7 == 58))
            {
                na7 = 56;
            }
            if (Primitive.ConvertToBoolean(na7 == 59))
            {
                na7 = 56;
            }
            if (Primitive.ConvertToBoolean(na7 == 60))
            {
                na7 = 65;
            }
            if (Primitive.ConvertToBoolean(na7 == 61))
            {
                na7 = 65;
            }
            if (Primitive.ConvertToBoolean(na7 == 62))
            {
                na7 = 65;
            }
            if (Primitive.ConvertToBoolean(na7 == 63))
            {
                na7 = 65;
            }
            if (Primitive.ConvertToBoolean(na7 == 64))
            {
                na7 = 65;
            }
            while (true)
            {
                na8 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na8 < 48))
                {
                    break;
                }
                na8 += 10;
            }
            if (Primitive.ConvertToBoolean(na8 == 91))
            {
                na8 = 90;
            }
            if (Primitive.ConvertToBoolean(na8 == 92))
            {
                na8 = 90;
            }
            if (Primitive.ConvertToBoolean(na8 == 93))
            {
                na8 = 90;
            }
            if (Primitive.ConvertToBoolean(na8 == 94))
            {
                na8 = 90;
            }
            if (Primitive.ConvertToBoolean(na8 == 95))
            {
                na8 = 97;
            }
            if (Primitive.ConvertToBoolean(na8 == 96))
            {
                na8 = 97;
            }
            if (Primitive.ConvertToBoolean(na8 == 57))
            {
                na8 = 56;
            }
            if (Primitive.ConvertToBoolean(na8 == 58))
            {
                na8 = 56;
            }
            if (Primitive.ConvertToBoolean(na8 == 59))
            {
                na8 = 56;
            }
            if (Primitive.ConvertToBoolean(na8 == 60))
            {
                na8 = 65;
            }
            if (Primitive.ConvertToBoolean(na8 == 61))
            {
                na8 = 65;
            }
            if (Primitive.ConvertToBoolean(na8 == 62))
            {
                na8 = 65;
            }
            if (Primitive.ConvertToBoolean(na8 == 63))
            {
                na8 = 65;
            }
            if (Primitive.ConvertToBoolean(na8 == 64))
            {
                na8 = 65;
            }
            while (true)
            {
                na9 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na9 < 48))
                {
                    break;
                }
                na9 += 10;
            }
            if (Primitive.ConvertToBoolean(na9 == 91))
            {
                na9 = 90;
            }
            if (Primitive.ConvertToBoolean(na9 == 92))
            {
                na9 = 90;
            }
            if (Primitive.ConvertToBoolean(na9 == 93))
            {
                na9 = 90;
            }
            if (Primitive.ConvertToBoolean(na9 == 94))
            {
                na9 = 90;
            }
            if (Primitive.ConvertToBoolean(na9 == 95))
            {
                na9 = 97;
            }
            if (Primitive.ConvertToBoolean(na9 == 96))
            {
                na9 = 97;
            }
            if (Primitive.ConvertToBoolean(na9 == 57))
            {
                na9 = 56;
            }
            if (Primitive.ConvertToBoolean(na9 == 58))
            {
                na9 = 56;
            }
            if (Primitive.ConvertToBoolean(na9 == 59))
            {
                na9 = 56;
            }
            if (Primitive.ConvertToBoolean(na9 == 60))
            {
                na9 = 65;
            }
            if (Primitive.ConvertToBoolean(na9 == 61))
            {
                na9 = 65;
            }
            if (Primitive.ConvertToBoolean(na9 == 62))
            {
                na9 = 65;
            }
            if (Primitive.ConvertToBoolean(na9 == 63))
            {
                na9 = 65;
            }
            if (Primitive.ConvertToBoolean(na9 == 64))
            {
                na9 = 65;
            }
            // na10 is the last mixed code and is used only by box10na.
            while (true)
            {
                na10 = GetSecureRandomNumber(122);
                if (!Primitive.ConvertToBoolean(na10 < 48))
                {
                    break;
                }
                na10 += 10;
            }
            if (Primitive.ConvertToBoolean(na10 == 91))
            {
                na10 = 90;
            }
            if (Primitive.ConvertToBoolean(na10 == 92))
            {
                na10 = 90;
            }
            if (Primitive.ConvertToBoolean(na10 == 93))
            {
                na10 = 90;
            }
            if (Primitive.ConvertToBoolean(na10 == 94))
            {
                na10 = 90;
            }
            if (Primitive.ConvertToBoolean(na10 == 95))
            {
                na10 = 97;
            }
            if (Primitive.ConvertToBoolean(na10 == 96))
            {
                na10 = 97;
            }
            if (Primitive.ConvertToBoolean(na10 == 57))
            {
                na10 = 56;
            }
            if (Primitive.ConvertToBoolean(na10 == 58))
            {
                na10 = 56;
            }
            if (Primitive.ConvertToBoolean(na10 == 59))
            {
                na10 = 56;
            }
            if (Primitive.ConvertToBoolean(na10 == 60))
            {
                na10 = 65;
            }
            if (Primitive.ConvertToBoolean(na10 == 61))
            {
                na10 = 65;
            }
            if (Primitive.ConvertToBoolean(na10 == 62))
            {
                na10 = 65;
            }
            if (Primitive.ConvertToBoolean(na10 == 63))
            {
                na10 = 65;
            }
            if (Primitive.ConvertToBoolean(na10 == 64))
            {
                na10 = 65;
            }
            // Text.GetCharacter turns each code into a one-character string, for example 65 into
            // 'A' and 48 into '0'. Every code reaching here lies inside one of the folded ranges.
            aa1 = Microsoft.SmallBasic.Library.Text.GetCharacter(a1);
            aa2 = Microsoft.SmallBasic.Library.Text.GetCharacter(a2);
            aa3 = Microsoft.SmallBasic.Library.Text.GetCharacter(a3);
            aa4 = Microsoft.SmallBasic.Library.Text.GetCharacter(a4);
            aa5 = Microsoft.SmallBasic.Library.Text.GetCharacter(a5);
            aa6 = Microsoft.SmallBasic.Library.Text.GetCharacter(a6);
            aa7 = Microsoft.SmallBasic.Library.Text.GetCharacter(a7);
            aa8 = Microsoft.SmallBasic.Library.Text.GetCharacter(a8);
            aa9 = Microsoft.SmallBasic.Library.Text.GetCharacter(a9);
            aa10 = Microsoft.SmallBasic.Library.Text.GetCharacter(a10);
            nana1 = Microsoft.SmallBasic.Library.Text.GetCharacter(na1);
            nana2 = Microsoft.SmallBasic.Library.Text.GetCharacter(na2);
            nana3 = Microsoft.SmallBasic.Library.Text.GetCharacter(na3);
            nana4 = Microsoft.SmallBasic.Library.Text.GetCharacter(na4);
            nana5 = Microsoft.SmallBasic.Library.Text.GetCharacter(na5);
            nana6 = Microsoft.SmallBasic.Library.Text.GetCharacter(na6);
            nana7 = Microsoft.SmallBasic.Library.Text.GetCharacter(na7);
            nana8 = Microsoft.SmallBasic.Library.Text.GetCharacter(na8);
            nana9 = Microsoft.SmallBasic.Library.Text.GetCharacter(na9);
            nana10 = Microsoft.SmallBasic.Library.Text.GetCharacter(na10);
            // Every operand here is a letter, so + joins them as text. Each box uses a prefix of
            // the same letters: box4a gets aa1 to aa4, and box6a gets those same four followed by
            // aa5 and aa6.
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box4a, aa1 + aa2 + aa3 + aa4);
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box6a, aa1 + aa2 + aa3 + aa4 + aa5 + aa6);
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box8a, aa1 + aa2 + aa3 + aa4 + aa5 + aa6 + aa7 + aa8);
            // Only box10a uses all ten letters. aa9 and aa10 appear nowhere else.
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box10a, aa1 + aa2 + aa3 + aa4 + aa5 + aa6 + aa7 + aa8 + aa9 + aa10);
            // The mixed boxes take their operands in the same prefix order, from nana1 onward.
            // Digits are numbers, which Primitive + would add, so these are joined as text.
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box4na, string.Concat(nana1, nana2, nana3, nana4));
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box6na, string.Concat(nana1, nana2, nana3, nana4, nana5, nana6));
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box8na, string.Concat(nana1, nana2, nana3, nana4, nana5, nana6, nana7, nana8));
            Microsoft.SmallBasic.Library.Controls.SetTextBoxText(box10na, string.Concat(nana1, nana2, nana3, nana4, nana5, nana6, nana7, nana8, nana9, nana10));
            // Pause is checked once per pass, after all nine boxes are written. A click on Pause
            // takes effect only when the current pass finishes, and the screen then holds one full
            // set.
            if (Primitive.ConvertToBoolean(pauseButton == click))
            {
                // One click sound marks the start of the pause.
                Microsoft.SmallBasic.Library.Sound.PlayClick();
                // Waits in 1 ms steps until the callback records Resume. Clicking Pause again
                // while paused leaves it waiting. After Resume, click stays resumeButton, so the loop
                // keeps generating until Pause is clicked again.
                while (!Primitive.ConvertToBoolean(resumeButton == click))
                {
                    // Polls click every millisecond. The wait ends on the first check after the
                    // callback has recorded Resume.
                    Microsoft.SmallBasic.Library.Program.Delay(1);
                }
                // A second click sound marks the resume. The outer loop then starts a new pass and
                // replaces every box.
                Microsoft.SmallBasic.Library.Sound.PlayClick();
            }
        }
    }

    /// <summary>
    /// Callback for Controls.ButtonClicked, registered once in _Main. It stores the last clicked
    /// button for the generation loop to compare. The only buttons created are Pause and Resume, so
    /// once a button has been clicked, click always equals one of them.
    /// </summary>
    internal static void clicked()
    {
        // The value is read inside the callback, so click names the button whose click raised this
        // event.
        click = Microsoft.SmallBasic.Library.Controls.LastClickedButton;
    }

    /// <summary>
    /// Returns a whole number from 1 to maxNumber drawn from randomSource. Rejection sampling keeps
    /// the final modulo from favouring any value. The callers here pass 9999 and 122.
    /// </summary>
    private static Primitive GetSecureRandomNumber(int maxNumber)
    {
        // A maxNumber of 0 or below is treated as 1. This keeps range nonzero for the % below, and
        // the result is then always 1.
        if (maxNumber < 1)
        {
            maxNumber = 1;
        }
        // Four bytes give one 32-bit unsigned value per try.
        byte[] buffer = new byte[4];
        uint range = (uint)maxNumber;
        // limit is the largest multiple of range not above uint.MaxValue. For range 122,
        // uint.MaxValue % 122 is 117, so limit is 4294967178, which is 122 × 35204649. The values
        // below limit cover each remainder exactly 35204649 times. For 9999 the remainder is 6834
        // and limit is 4294960461.
        uint limit = uint.MaxValue - (uint.MaxValue % range);
        uint value;
        // Values at or above limit are thrown away and redrawn. For range 122 that is 118 of the
        // 2^32 possible values, and for 9999 it is 6835, so a redraw is very rare.
        do
        {
            randomSource.GetBytes(buffer);
            // Byte order follows the machine's. This doesn't affect uniformity, since all four
            // bytes come from the random source.
            value = BitConverter.ToUInt32(buffer, 0);
        }
        while (value >= limit);
        // value % range lies from 0 to range − 1, and the +1 shifts it to 1 to maxNumber. The cast
        // can't overflow because range is at most int.MaxValue. For example, with range 122 a
        // value of 245 gives 245 % 122 = 1, which is returned as 2.
        return (int)(value % range) + 1;
    }
}
