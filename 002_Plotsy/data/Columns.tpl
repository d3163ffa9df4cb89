' Plotsy import template: fixed-width text, one heading row, eight columns of 10 characters
Name	Columns
Extention	txt,dat
Delimiter	Fixed
RowFirst	1
' Column	name	units	firstChar	numbChar	decimals
Column	Column 1		0	10	2
Column	Column 2		10	10	2
Column	Column 3		20	10	2
Column	Column 4		30	10	2
Column	Column 5		40	10	2
Column	Column 6		50	10	2
Column	Column 7		60	10	2
Column	Column 8		70	10	2
